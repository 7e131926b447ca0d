Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Every property starts as an empty string, so a failed ValidateUser returns an instance whose
    ''' UserCode is empty rather than Nothing.
    ''' </summary>
    Public Class UserProfileDto
        Public Property UserCode As String = ""
        Public Property UserName As String = ""
        Public Property UserRealName As String = ""
        Public Property UserDesignation As String = ""
        Public Property GroupCode As String = ""
        Public Property UserPassword As String = ""
        Public Property DoctorCode As String = ""
    End Class
End Namespace
