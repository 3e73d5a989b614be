Namespace Cylaza.Sysatro.CAS.Domain
    Public Class LABParameterSettingDTO
        ''' <summary>
        ''' Only "N" hides the service-number search; any other value shows it.
        ''' </summary>
        Public Property EnableSrvceNosearch As String
    End Class
End Namespace
