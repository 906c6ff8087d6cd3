Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>Patients, searched by the fields the page passes; each field is a column of the patient table.</summary>
    Public Class PatientBLL
        Private Shared ReadOnly Fields() As String = {"PtNo", "PtMobile", "PtFullName", "PtGender", "PtDOB", "PtEmail", "PtNationality"}
        ''' <summary>Stored patient numbers are this prefix and six digits.</summary>
        Private Const Prefix As String = "PT"

        ''' <summary>The matching patients with the grid's columns and their age in whole years, in the given order
        ''' (a field name and ASC or DESC; by patient number when empty).</summary>
        Public Function RetrieveAsDt(ByVal criteria As Criteria, ByVal sortField As String, ByVal sortDirection As String) As DataTable
            Dim values As New List(Of Object)
            Dim orderBy As String = If(Fields.FirstOrDefault(Function(f) String.Equals(f, sortField, StringComparison.OrdinalIgnoreCase)), "PtNo")
            Return Db.Query("SELECT ptno, ptfullname, ptgender, date_part('year', age(current_date, ptdob))::int AS ptage, ptmobile, ptemail, ptnationality" &
                            " FROM patient" & Where(criteria, values) & " ORDER BY " & orderBy & If(String.Equals(sortDirection, "DESC", StringComparison.OrdinalIgnoreCase), " DESC", ""),
                            values.ToArray())
        End Function

        Public Function Retrieve(ByVal criteria As Criteria) As List(Of PatientDto)
            Dim values As New List(Of Object)
            Return Db.Query("SELECT ptno, ptfullname, ptgender, ptdob FROM patient" & Where(criteria, values) & " ORDER BY ptno", values.ToArray()).Rows.Cast(Of DataRow)().
                Select(Function(r) New PatientDto With {.PtNo = r("ptno"), .PtFullName = r("ptfullname"), .PtGender = r("ptgender"), .PtDOB = r("ptdob")}).ToList()
        End Function

        ''' <summary>The search box's patient number in its stored form: "123", "pt123" and "PT000123" all give "PT000123".
        ''' Text that is not such a number is only trimmed and upper-cased.</summary>
        Public Function PatientNumberConvert(ByVal patientNo As String) As String
            Dim text As String = patientNo.Trim().ToUpperInvariant()
            Dim digits As String = If(text.StartsWith(Prefix), text.Substring(Prefix.Length), text)
            If digits.Length = 0 OrElse digits.Length > 6 OrElse Not digits.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return text
            Return Prefix & digits.PadLeft(6, "0"c)
        End Function

        ''' <summary>The criteria joined with AND: "=" matches exactly, "LIKE" matches values containing the text, ignoring case.</summary>
        Private Function Where(ByVal criteria As Criteria, ByVal values As List(Of Object)) As String
            Dim sql As New StringBuilder()
            For Each item As Criteria.Item In criteria.Items
                Dim column As String = Fields.First(Function(f) String.Equals(f, item.Field, StringComparison.OrdinalIgnoreCase))
                sql.Append(If(sql.Length = 0, " WHERE ", " AND ")).Append(column)
                Select Case item.Operator.ToUpperInvariant()
                    Case "="
                        sql.Append(" = @p" & values.Count)
                        values.Add(item.Value)
                    Case "LIKE"
                        sql.Append(" ILIKE @p" & values.Count)
                        values.Add(Db.Containing(CStr(item.Value)))
                    Case Else
                        Throw New ArgumentException("Unknown operator: " & item.Operator)
                End Select
            Next
            Return sql.ToString()
        End Function
    End Class
End Namespace
