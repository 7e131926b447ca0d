Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Declares no members, so an instance carries no data.
    ''' </summary>
    Public Class UserRightsDto
    End Class
End Namespace
