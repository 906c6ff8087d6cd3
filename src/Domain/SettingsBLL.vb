Namespace Cylaza.Sysatro.CAS.Domain
    Public Class SettingsBLL
        ''' <summary>The code of the financial year that holds the date.</summary>
        Public Function GetFinancialYear(ByVal day As Date) As String
            ' The ::date cast drops any time of day, and BETWEEN includes both the first and last
            ' day of the year.
            Dim table As DataTable = Db.Query("SELECT fy_code FROM financial_year WHERE @p0::date BETWEEN fy_start AND fy_end", day)
            If table.Rows.Count = 0 Then Throw New InvalidOperationException("No financial year holds " & day.ToString("yyyy-MM-dd"))
            ' If more than one year matches, the first returned row wins, because the query sets
            ' no order.
            Return table.Rows(0)("fy_code")
        End Function
    End Class
End Namespace
