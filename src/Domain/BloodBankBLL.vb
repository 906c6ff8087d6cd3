Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Created by the page's paging handler; the page calls nothing on it.</summary>
    Public Class BloodBankBLL
    End Class
End Namespace
