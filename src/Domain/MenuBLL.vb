Namespace Datamate.Mediware.CAS.Domain

    ' The menu's rules live in the larger application; this page only creates the object.
    Public Class MenuBLL
    End Class
End Namespace
