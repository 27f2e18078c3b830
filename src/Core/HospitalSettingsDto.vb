Namespace Datamate.Mediware.CAS.Core

    Public Class HospitalSettingsDto
        ''' <summary>
        ''' SettingsDAL sets this from the CentralStore column, and it stays false when
        ''' HospitalSettings has no row.
        ''' </summary>
        Public Property CentralStore As Boolean
    End Class
End Namespace
