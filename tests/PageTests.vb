''' <summary>The page's jobs, through the started site over HTTP.</summary>
<TestFixture>
Public Class PageTests
    Private Shared Function Search(ByVal b As Browser, ByVal field As String, ByVal value As String) As String
        ' Signs in again each time, so every search starts from a fresh page with one field
        ' filled.
        Return b.PostBack(b.SignIn(), New Dictionary(Of String, String) From {{field, value}}, "btnSearch")
    End Function

    ''' <summary>Searches patient 2 and clicks its select button.</summary>
    Private Shared Function SelectPatient(ByVal b As Browser) As String
        ' PatientNumberConvert turns "2" into "PT000002", so only that patient is listed.
        Dim list As String = Search(b, "txtSearchPatientID", "2")
        ' The grid names each row's select image button grdPatients$ctlNN$imgEdit, so the first
        ' match is the only listed patient.
        Dim button As String = Regex.Match(list, "name=""(grdPatients\$ctl\d+\$imgEdit)""").Groups(1).Value
        ' An image button posts name.x and name.y click coordinates, not a plain name; ASP.NET
        ' detects the click from those pair fields.
        Return b.PostBack(list, New Dictionary(Of String, String) From {{button & ".x", "4"}, {button & ".y", "4"}})
    End Function

    ''' <summary>The kit fields as the Kit field's script fills them from the lookup's first answer, and a quantity.</summary>
    Private Shared Function Kit(ByVal b As Browser, ByVal term As String, ByVal qty As String) As Dictionary(Of String, String)
        ' Takes the first kit the lookup offers, with its values kept as text, just as the Kit
        ' field's script would copy them into the hidden fields.
        Dim found As Dictionary(Of String, String) = b.Kits("OU01", term)(0)
        Return New Dictionary(Of String, String) From {
            {"txtKitName", found("value")}, {"TxtBatch", found("batch")}, {"hidKitCode", found("kitCode")}, {"hidbatchCode", found("batch")},
            {"hiddocdt", found("docDate")}, {"hiddocno", found("docNo")}, {"hiddoctype", found("docType")}, {"hiditcslno", found("slNo")},
            {"hidoucode", found("ouCode")}, {"hidQty", found("qty")}, {"txtQty", qty}}
    End Function

    Private Shared Function Load(ByVal b As Browser, ByVal term As String, ByVal qty As String) As String
        ' A submit button is posted by name and value; "Load" is the value the page gives
        ' btnLoadIngredients.
        Return b.PostBack(SelectPatient(b), Kit(b, term, qty), button:="btnLoadIngredients", buttonValue:="Load")
    End Function

    Private Shared Function Save(ByVal b As Browser, ByVal html As String, Optional ByVal changes As Dictionary(Of String, String) = Nothing) As String
        ' The value has to be the button's own text, "Save[Alt+S]".
        Return b.PostBack(html, changes, button:="btSave", buttonValue:="Save[Alt+S]")
    End Function

    Friend Shared Function Stock(ByVal itemCode As String) As Decimal
        ' Reads the first stock row of the item at outlet OU01 only. Tests compare these before
        ' and after a save.
        Return Db.Query("SELECT itn_qty FROM stock WHERE ou_code = 'OU01' AND it_code = @p0", itemCode).Rows(0)(0)
    End Function

    <Test>
    Public Sub OpenPage_SendsToSignIn_ThenShowsTheSearchBox()
        Dim b As New Browser()
        b.Get(Browser.Page)
        StringAssert.StartsWith("/SignIn.aspx?ReturnUrl=", b.Location)
        Dim page As String = b.SignIn("OU07")
        Assert.AreEqual(Browser.Page, b.Location)
        StringAssert.Contains("id=""txtSearchPatientID""", page)
        ' The session's outlet code should be written into a script inside the head, before the
        ' closing head tag.
        Assert.That(page.IndexOf("var outletCode = 'OU07'"), [Is].GreaterThan(0).And.LessThan(page.IndexOf("</head>")))
    End Sub

    <Test>
    Public Sub Search_ListsMatchingPatientsWithTheirAges()
        ' Age in whole years for a birth date of 14 March 1985, matching the SQL age. For example,
        ' on 13 March 2024 it is 2024 − 1985 − 1 = 38.
        Dim age As Integer = Today.Year - 1985 - If(Today < New Date(Today.Year, 3, 14), 1, 0)
        Dim text As String = Browser.Text(Search(New Browser(), "txtSearchFullName", "MENON"))
        StringAssert.Contains("PT000001 Arjun Menon M " & age & " 9847001001 arjun.menon@example.com Indian", text)
        StringAssert.Contains("PT000018 Nisha Menon", text)
        ' Exactly two patient numbers should match the name.
        Assert.AreEqual(2, Regex.Matches(text, "PT0000\d\d").Count)
    End Sub

    <Test>
    Public Sub Search_SaysWhatIsWrong()
        Dim b As New Browser()
        ' An empty field counts as no criteria at all.
        CollectionAssert.Contains(Browser.Messages(Search(b, "txtSearchMobile", "")), "Give atleast one criteria")
        ' 31/02/2020 fails the exact date parse, because February has no 31st.
        CollectionAssert.Contains(Browser.Messages(Search(b, "txtSearchDOB", "31/02/2020")), "Invalid Date Format")
        ' AreEqual checks that this is the only message shown.
        CollectionAssert.AreEqual({"No patient found in given criteria"}, Browser.Messages(Search(b, "txtSearchFullName", "zzz")))
    End Sub

    <Test>
    Public Sub Paging_ShowsTheRestOnPageTwo()
        Dim b As New Browser()
        Dim first As String = Search(b, "txtSearchNationality", "indian")
        ' The first page should show 20 select buttons, one per row.
        Assert.AreEqual(20, Regex.Matches(first, "title=""Select""").Count)
        ' "Page$2" is the argument the grid's pager passes to __doPostBack.
        Dim second As String = b.PostBack(first, Nothing, "grdPatients", "Page$2")
        ' Page two should hold the four remaining matches, in patient-number order with gaps.
        Assert.AreEqual({"PT000023", "PT000025", "PT000026", "PT000027"}, Regex.Matches(second, "PT0000\d\d").Cast(Of Match)().Select(Function(m) m.Value).ToArray())
    End Sub

    <Test>
    Public Sub Clear_EmptiesTheSearchFields()
        Dim b As New Browser()
        ' The email change is posted along with btnClear, so the clear has to empty both a
        ' searched field and a field that was only just typed into.
        Dim cleared As String = b.PostBack(Search(b, "txtSearchFullName", "menon"), New Dictionary(Of String, String) From {{"txtSearchEmail", "x"}}, "btnClear")
        Dim fields = Browser.Fields(cleared)
        Assert.AreEqual("", fields("txtSearchFullName") & fields("txtSearchEmail"))
    End Sub

    <Test>
    Public Sub Select_ShowsThePatientAndHidesTheSearchBox()
        Dim page As String = SelectPatient(New Browser())
        StringAssert.Contains("Patient ID PT000002 Gender Female Patient Name Priya Nair DOB 22/07/1990", Browser.Text(page))
        ' A control hidden on the server is not rendered at all, so its id should be missing from
        ' the markup.
        StringAssert.DoesNotContain("id=""AppSearch""", page)
    End Sub

    <Test>
    Public Sub KitField_OffersTheOutletsKitsInStock()
        Dim b As New Browser()
        Dim kits As List(Of Dictionary(Of String, String)) = b.Kits("OU01", "KIT")
        ' The lookup orders kits by name; another outlet should get an empty list.
        CollectionAssert.AreEqual({"KIT001", "KIT002"}, kits.Select(Function(k) k("kitCode")).ToArray())
        Assert.AreEqual({"Dressing Kit", "DK-001", "01/07/2026", "KP0001", "KP", "1", "OU01"},
                        {kits(0)("value"), kits(0)("batch"), kits(0)("docDate"), kits(0)("docNo"), kits(0)("docType"), kits(0)("slNo"), kits(0)("ouCode")})
        Assert.IsEmpty(b.Kits("OU99", "KIT"))
    End Sub

    <Test>
    Public Sub Load_ListsTheComponentsForTheQuantity()
        Dim b As New Browser()
        ' Zero is rejected before any stock check.
        Assert.AreEqual({"Qty must be greater than zero"}, Browser.Messages(Load(b, "dressing", "0")))
        ' 99 is more than the kit's stock, so the load is rejected.
        Assert.AreEqual({"Qty must be less than current stock"}, Browser.Messages(Load(b, "dressing", "99")))
        Dim page As String = Load(b, "dressing", "2")
        ' For a quantity of 2, each component's per-kit quantity is doubled in the listing.
        StringAssert.Contains("1 Artery Forceps 4 2 Scissors 2 3 Gauze Pad 8", Browser.Text(page))
        ' The two returnable rows should show the Recycle icon and the remaining row the info
        ' icon.
        Assert.AreEqual({"Recycle", "Recycle", "info"}, Regex.Matches(page, "img/(Recycle|info)\.").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray())
    End Sub

    <Test>
    Public Sub Save_ConsumesTheKitAndReturnsItsInstruments()
        Dim b As New Browser()
        ' Saving before any patient is selected should be refused.
        Assert.AreEqual({"Please Enter Patient Details"}, Browser.Messages(Save(b, b.SignIn())))
        Dim loaded As String = Load(b, "suture", "1")
        ' An empty quantity and, below, a negative one should both be refused before anything is
        ' written.
        Assert.AreEqual({"Enter Master Quantity"}, Browser.Messages(Save(b, loaded, New Dictionary(Of String, String) From {{"txtQty", ""}})))
        Dim before() As Decimal = {Stock("KIT002"), Stock("INS003"), Stock("INS002"), Stock("CON002")}
        Assert.AreEqual({"Enter Master Quantity"}, Browser.Messages(Save(b, loaded, New Dictionary(Of String, String) From {{"txtQty", "-1"}})))
        Assert.AreEqual({"Data Saved Successfully"}, Browser.Messages(Save(b, loaded)))
        ' The kit leaves stock by one, each returnable instrument comes back by one, and the
        ' consumable stays unchanged.
        Assert.AreEqual({before(0) - 1, before(1) + 1, before(2) + 1, before(3)}, {Stock("KIT002"), Stock("INS003"), Stock("INS002"), Stock("CON002")})
        ' Finds the newest document by the highest number across all outlets and years, then
        ' checks it belongs to this patient.
        Dim lines As DataTable = Db.Query("SELECT l.it_code, l.crl_qty, l.crl_returnable FROM cssd_return r JOIN cssd_return_line l USING (ou_code, fy_code, cr_docno)" &
                                          " WHERE r.cr_docno = (SELECT MAX(cr_docno) FROM cssd_return) AND r.ptno = 'PT000002' ORDER BY l.crl_slno")
        ' Components are written first in their listed order, then the kit as a non-returnable
        ' line. The consumable gets no line.
        Assert.AreEqual({"INS003 1 Y", "INS002 1 Y", "KIT002 1 N"}, lines.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1) & " " & r(2)).ToArray())
        ' Loaded for 2, saved for 1, with a row's quantity and price and the gauze's returnable mark changed in the posted form.
        Dim kitBefore() As Decimal = {Stock("KIT001"), Stock("INS001"), Stock("CON001")}
        Dim changed As New Dictionary(Of String, String) From {{"txtQty", "1"}, {"RptKitDetails$ctl01$hidQty", "50"}, {"RptKitDetails$ctl01$hidmrp", "0"}, {"RptKitDetails$ctl03$hiditemtype", "Y"}}
        Assert.AreEqual({"Data Saved Successfully"}, Browser.Messages(Save(b, Load(b, "dressing", "2"), changed)))
        ' The instruments come back by 2, the per-kit amount for a quantity of 1, not the posted
        ' 50. The gauze is still not returned even though it was marked Y.
        Assert.AreEqual({kitBefore(0) - 1, kitBefore(1) + 2, kitBefore(2)}, {Stock("KIT001"), Stock("INS001"), Stock("CON001")})
        ' The stored amount is expected to be 500, so the zeroed posted price does not set it.
        Assert.AreEqual(500, Db.Query("SELECT crl_amount FROM cssd_return_line WHERE cr_docno = (SELECT MAX(cr_docno) FROM cssd_return) AND it_code = 'INS001'").Rows(0)(0))
    End Sub

    <Test>
    Public Sub FailedSave_IsWrittenToTheLogFile()
        ' The log is expected two folders above the test directory, in site/logs.
        Dim log As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "../../site/logs/CSSD.log")
        ' Counts the existing lines so that only the lines this save adds are checked.
        Dim before As Integer = If(File.Exists(log), File.ReadAllLines(log).Length, 0)
        Dim b As New Browser()
        Dim loaded As String = Load(b, "dressing", "1")
        ' A patient number the search never offered should make the save fail with "Data Not
        ' Saved".
        Assert.AreEqual({"Data Not Saved"}, Browser.Messages(Save(b, loaded, New Dictionary(Of String, String) From {{"hidpatientid", "PT999999"}})))
        ' Single() requires the failed save to add exactly one log line.
        StringAssert.Contains("Method : SaveIssue", File.ReadAllLines(log).Skip(before).Single())
    End Sub
End Class
