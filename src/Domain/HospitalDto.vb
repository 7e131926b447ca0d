Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Holds one hospital code; it starts as an empty string, not Nothing.
    ''' </summary>
    Public Class HospitalDto
        Public Property HospitalCode As String = ""
    End Class
End Namespace
