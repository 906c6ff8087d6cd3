Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' PatientBLL.Retrieve fills this from the ptno, ptfullname, ptgender and ptdob columns.
    ''' </summary>
    Public Class PatientDto
        Public Property PtNo As String
        Public Property PtFullName As String
        Public Property PtGender As String
        Public Property PtDOB As Date
    End Class
End Namespace
