''' <summary>The rules the jobs rest on, through the business classes against the test database.</summary>
<TestFixture>
Public Class RuleTests
    ''' <summary>
    ''' Each argument is a field, operator and value triple, and all of them are joined with AND.
    ''' The patient numbers come back in the order the rows are retrieved, so the assertions also
    ''' fix that order.
    ''' </summary>
    Private Shared Function Patients(ByVal ParamArray conditions()() As Object) As String()
        Dim criteria As New Criteria()
        For Each c As Object() In conditions
            criteria.Add(c(0), c(1), c(2), "AND")
        Next
        Return New PatientBLL().RetrieveAsDt(criteria, "", "").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ptno"))).ToArray()
    End Function

    <Test>
    Public Sub Criteria_EqualsIsExact_LikeContainsIgnoringCase_DatesCompareAsDates()
        ' The "=" operator is case-sensitive, so the lowercase name matches nobody while the exact
        ' spelling on the next line does.
        Assert.IsEmpty(Patients({"PtFullName", "=", "arjun menon"}))
        Assert.AreEqual({"PT000001"}, Patients({"PtFullName", "=", "Arjun Menon"}))
        ' LIKE matches a substring without regard to case, so "MENON" finds both Menon patients.
        Assert.AreEqual({"PT000001", "PT000018"}, Patients({"PtFullName", "LIKE", "MENON"}))
        ' A "%" value is matched as a literal character, not as a wildcard, so it returns no rows.
        Assert.IsEmpty(Patients({"PtEmail", "LIKE", "%"}))
        Assert.AreEqual({"PT000001"}, Patients({"PtDOB", "=", New Date(1985, 3, 14)}))
        ' The gender condition is ANDed with the name, which narrows the two Menon rows to one.
        Assert.AreEqual({"PT000018"}, Patients({"PtFullName", "LIKE", "menon"}, {"PtGender", "=", "F"}))
        ' An operator that Criteria does not support raises ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() Patients({"PtFullName", "<>", "x"}))
    End Sub

    <Test>
    Public Sub PatientNumberConvert_GivesTheStoredForm()
        Dim bll As New PatientBLL()
        ' Input is trimmed and upper-cased, and bare digits get the PT prefix, so "5" becomes
        ' PT000005. Digits are padded to at least six, but a seven-digit number is kept whole, and
        ' a non-numeric value is only upper-cased.
        Assert.AreEqual({"PT000005", "PT000005", "PT000123", "PT1234567", "ABC"},
                        {bll.PatientNumberConvert("5"), bll.PatientNumberConvert(" pt000005 "), bll.PatientNumberConvert("PT123"),
                         bll.PatientNumberConvert("pt1234567"), bll.PatientNumberConvert("abc")})
    End Sub

    <Test>
    Public Sub ConvertToDate_TakesOnlyRealDatesInTheFormat()
        Dim gen As New GenFunction()
        Dim day As Date
        Assert.IsTrue(gen.ConvertToDate("01/02/2020", day, "dd/MM/yyyy"))
        Assert.AreEqual(New Date(2020, 2, 1), day)
        ' The date must exist on the calendar, so 31 February is rejected.
        Assert.IsFalse(gen.ConvertToDate("31/02/2020", day, "dd/MM/yyyy"))
        ' Single-digit day and month do not fit "dd/MM".
        Assert.IsFalse(gen.ConvertToDate("1/2/2020", day, "dd/MM/yyyy"))
        Assert.IsFalse(gen.ConvertToDate("2020-02-01", day, "dd/MM/yyyy"))
    End Sub

    <Test>
    Public Sub SubItems_ScaleTheQuantityPerKit()
        Dim code As String = ""
        ' With 3 kits, the per-kit quantities 2, 1 and 4 become 6, 3 and 12. The ByRef code
        ' argument receives the kit code.
        Dim items As DataTable = New MedProductionBLL().GetSubItemsForKit("KIT001", "OU01", "3", code, "KP0001")
        Assert.AreEqual({"INS001 6 Y", "INS002 3 Y", "CON001 12 N"}, items.Rows.Cast(Of DataRow)().Select(Function(r) r("medicinecode") & " " & r("qty") & " " & r("itemtype")).ToArray())
        Assert.AreEqual("KIT001", code)
    End Sub

    <Test>
    Public Sub FinancialYear_RunsFromAprilToMarch()
        Dim settings As New SettingsBLL()
        ' 31 March still belongs to the year that began the previous April.
        Assert.AreEqual({"2026-27", "2027-28"}, {settings.GetFinancialYear(New Date(2027, 3, 31)), settings.GetFinancialYear(New Date(2027, 4, 1))})
    End Sub

    ''' <summary>A document for kit KIT001 (stock row of KP0001) and its returnable components, as the page builds it.</summary>
    Private Shared Function Document(ByVal qty As Decimal) As MedProductionDto
        Dim kit As DataRow = New MedProductionBLL().GetCSSDKitDetails("KIT001", "KP0001", "OU01").Rows(0)
        Dim items As New List(Of MedIngredientsDto)
        ' Only components of item type 'Y' are included, each marked Returnable, so CON001 never
        ' enters the document.
        For Each r As DataRow In New MedProductionBLL().GetSubItemsForKit("KIT001", "OU01", CStr(qty), "", "KP0001").Select("itemtype = 'Y'")
            items.Add(New MedIngredientsDto With {.IngredientMedCode = r("medicinecode"), .BatchNo = r("batch"), .DocNo = r("docno"), .DocType = r("doctype"),
                      .ItscSlno = r("itc_slno"), .DocDate = r("docdt"), .ExpiryDate = r("expirydate"), .Quantity = r("qty"), .Returnable = True})
        Next
        ' The kit's own stock row is added last, carrying the document quantity.
        items.Add(New MedIngredientsDto With {.IngredientMedCode = "KIT001", .BatchNo = kit("itc_batchno"), .DocNo = "KP0001", .DocType = kit("itc_doctype"),
                  .ItscSlno = kit("itc_slno"), .DocDate = kit("itd_docdt"), .ExpiryDate = kit("itd_expdate"), .Quantity = qty})
        Return New MedProductionDto With {.IngredientsList = items, .PatientNo = "PT000003", .OutletCode = "OU01", .FinYear = "2026-27", .UserCode = "U001", .MultiHospitalCode = "HO01"}
    End Function

    ''' <summary>
    ''' This snapshot of OU01 stock plus the total return document count shows whether a refused
    ''' save wrote anything.
    ''' </summary>
    Private Shared Function State() As String
        Return String.Join(" ", Db.Query("SELECT it_code || '=' || itn_qty FROM stock WHERE ou_code = 'OU01' ORDER BY it_code").Rows.Cast(Of DataRow)().Select(Function(r) r(0))) &
               " docs=" & Db.Query("SELECT COUNT(*) FROM cssd_return").Rows(0)(0)
    End Function

    <Test>
    Public Sub SaveReturn_MovesStockInOneDocument_AndRefusesShortStock()
        Dim before() As Decimal = {PageTests.Stock("KIT001"), PageTests.Stock("INS001"), PageTests.Stock("INS002"), PageTests.Stock("CON001")}
        ' COALESCE yields 0 when no return exists yet, so the next document number is lastDoc + 1.
        Dim lastDoc As Integer = Db.Query("SELECT COALESCE(MAX(cr_docno), 0) FROM cssd_return WHERE ou_code = 'OU01' AND fy_code = '2026-27'").Rows(0)(0)
        Assert.IsTrue(New MedProductionBLL().SaveReturn(Document(1)))
        ' For one kit, the kit drops by 1, INS001 rises by 2, INS002 by 1, and non-returnable
        ' CON001 stays unchanged.
        Assert.AreEqual({before(0) - 1, before(1) + 2, before(2) + 1, before(3)}, {PageTests.Stock("KIT001"), PageTests.Stock("INS001"), PageTests.Stock("INS002"), PageTests.Stock("CON001")})
        ' The three lines are the two returnable components plus the kit.
        Assert.AreEqual(3, Db.Query("SELECT COUNT(*) FROM cssd_return_line WHERE ou_code = 'OU01' AND fy_code = '2026-27' AND cr_docno = @p0", lastDoc + 1).Rows(0)(0))
        Dim unchanged As String = State()
        ' Returning one more kit than is in stock must fail, and the next line checks that nothing
        ' changed, neither stock nor documents.
        Assert.IsFalse(New MedProductionBLL().SaveReturn(Document(PageTests.Stock("KIT001") + 1)))
        Assert.AreEqual(unchanged, State())
    End Sub
End Class
