Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Declares no members, so an instance carries no filter values.
    ''' </summary>
    Public Class Criteria
    End Class
End Namespace
