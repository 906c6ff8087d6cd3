Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Created by the page's patient selection; the page calls nothing on it.</summary>
    Public Class CssdBLL
    End Class
End Namespace
