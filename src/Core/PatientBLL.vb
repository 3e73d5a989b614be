Namespace Cylaza.Sysatro.CAS.Core
    Public Class PatientBLL
        ''' <summary>The patient number as the patient table stores it.</summary>
        Public Function PatientNumberConvert(ptNo As String) As String
            Return ptNo.Trim().ToUpperInvariant()
        End Function
    End Class
End Namespace
