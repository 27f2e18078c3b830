Namespace Datamate.Mediware.CAS.Core

    Public Class UserRightsDto
        ''' <summary>
        ''' True only when a matching UserRights row exists and its Ur_Add is true.
        ''' </summary>
        Public Property Add As Boolean
    End Class
End Namespace
