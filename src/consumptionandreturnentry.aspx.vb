Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

''' <summary>
''' Page for recording a kit issue against a patient. A patient is found through the search panel
''' and chosen from the grid. The kit's items are then loaded into the repeater for the entered
''' quantity, and a save posts the returnable items plus one row for the kit itself to
''' MedProductionBLL.SaveReturn.
''' </summary>
Public Class CSSD_ConsumptionandReturnEntry
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    Protected WithEvents txtSearchPatientID As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchMobile As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchFullName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchGender As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchDOB As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchEmail As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSearchNationality As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnSearch As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents btnClear As Global.System.Web.UI.HtmlControls.HtmlButton
    Protected WithEvents AppSearch As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents grdPatients As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents SearchListDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents Div_PatientId As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidpatientid As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Div_Gender As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidGender As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Div_PatientName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidPatientName As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Div_dob As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidDob As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtKitName As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' hidKitCode, hiddocno and hidoucode are read but never assigned in this class, so their
    ''' values come from the posted form. LoadItems and SaveIssue pass the same three values to
    ''' MedProductionBLL so that both calls select the same kit lines.
    ''' </summary>
    Protected WithEvents hidKitCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents TxtBatch As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidbatchCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddocdt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddocno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiddoctype As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hiditcslno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidoucode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtQty As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' hidQty acts as the upper limit for txtQty in btnLoadIngredients_Click, and only the posted
    ''' form sets it.
    ''' </summary>
    Protected WithEvents hidQty As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btnLoadIngredients As Global.System.Web.UI.WebControls.Button
    Protected WithEvents txtremarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents RptKitDetails As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents AppContentDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hdnMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Page-level helper used for the session check, client script messages, date parsing and
    ''' logging. Some methods create their own local GenFunction instead of using this one.
    ''' </summary>
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' CheckSession runs on every request, postbacks included, before any handler touches Session
    ''' values such as UserCode, HoCode and OutletCode.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFun.CheckSession()
        ' On first load only the search area is usable: the entry panel stays hidden until a
        ' patient is chosen from the grid.
        If Not IsPostBack Then
            AppContentDiv.Visible = False
            AppContentDiv.Style("Display") = "none"
            txtSearchPatientID.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears any earlier banner message before searching, so a stale message does not sit next to
    ''' new results.
    ''' </summary>
    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        ShowMessage("")
        SearchPatient()
    End Sub

    ''' <summary>
    ''' Empties the search boxes and switches back to the entry panel with the result list hidden.
    ''' The patient hidden fields keep their values, so a patient chosen earlier stays selected.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        txtSearchDOB.Value = ""
        txtSearchEmail.Value = ""
        txtSearchFullName.Value = ""
        txtSearchGender.Value = ""
        txtSearchMobile.Value = ""
        txtSearchNationality.Value = ""
        txtSearchPatientID.Value = ""
        ' Panels are toggled two ways: Visible decides whether the server renders the element at
        ' all, and the display style governs it once it is rendered.
        AppContentDiv.Visible = True
        AppContentDiv.Style("Display") = "block"
        SearchListDiv.Visible = False
        SearchListDiv.Style("Display") = "none"
    End Sub
    ''' <summary>
    ''' Paging has no cached result, so the query is rebuilt from the current search boxes. If the
    ''' user edited a box after searching, the new page reflects the edited criteria.
    ''' </summary>
    Protected Sub grdPatients_PageIndexChanging(sender As Object, e As GridViewPageEventArgs) Handles grdPatients.PageIndexChanging
        Try
            grdPatients.PageIndex = e.NewPageIndex
            Dim BloodBankBLL As New BloodBankBLL()
            grdPatients.DataSource = RetrunGridData()
            grdPatients.DataBind()
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' CommandArgument carries the patient number of the clicked row. The first record returned by
    ''' PatientBLL fills both the visible labels and the hidden fields that btSave_Click and
    ''' SaveIssue read later.
    ''' </summary>
    Protected Sub grdPatients_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grdPatients.RowCommand
        If e.CommandName = "SelectItem" Then
            Dim PatientBLL As New PatientBLL()
            Dim criteria As New Criteria()
            Dim DT As New DataTable()
            Dim DTPatient As New DataTable
            Dim cssdBLL As New CssdBLL()
            Dim patientObj As New PatientDto()
            Dim genFun As New GenFunction()
            criteria.Add("PtNo", "=", e.CommandArgument, "")
            patientObj = PatientBLL.Retrieve(criteria)(0)
            AppContentDiv.Visible = True
            AppContentDiv.Style("Display") = "block"
            SearchListDiv.Visible = False
            SearchListDiv.Style("Display") = "none"
            Div_PatientId.InnerText = patientObj.PtNo
            hidpatientid.Value = patientObj.PtNo
            Div_PatientName.InnerText = patientObj.PtFullName
            hidPatientName.Value = patientObj.PtFullName
            ' Any gender code other than "M", including empty, is shown as Female.
            Div_Gender.InnerText = IIf(patientObj.PtGender = "M", "Male", "Female")
            ' InvariantCulture keeps the slashes literal, so the date reads as, for example,
            ' 05/03/1990 whatever the server culture is. The same text goes into hidDob.
            Div_dob.InnerText = patientObj.PtDOB.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            hidDob.Value = patientObj.PtDOB.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)

            Dim DateOfBirth As Date = If(IsDBNull(patientObj.PtDOB), Date.Today, patientObj.PtDOB)
            Dim totaldaysDiff As Long
            Dim totalMonthsDiff As Long
            Dim totalYearsDiff As Long
            Dim CalculatedDate As Date
            totaldaysDiff = DateDiff(DateInterval.Day, DateOfBirth, Date.Today)

            If totaldaysDiff <> 0 Then
                totalYearsDiff = DateDiff(DateInterval.Year, DateOfBirth, Date.Today)
                CalculatedDate = DateOfBirth.AddYears(totalYearsDiff)

                totalMonthsDiff = DateDiff(DateInterval.Month, CalculatedDate, Date.Today)
                If totalMonthsDiff < 0 Then
                    totalYearsDiff = totalYearsDiff - 1
                    totalMonthsDiff = 12 + totalMonthsDiff
                End If
                CalculatedDate = DateOfBirth.AddYears(totalYearsDiff).AddMonths(totalMonthsDiff)

                totaldaysDiff = DateDiff(DateInterval.Month, CalculatedDate, Date.Today)
            End If
            ' Once a patient is chosen, the whole search area is hidden. SearchPatient is the only
            ' method here that makes it visible again.
            AppSearch.Visible = False
            AppSearch.Style("Display") = "none"
        End If
    End Sub
    ''' <summary>
    ''' When RetrunGridData returns Nothing (no criteria, no match or an error), binding Nothing
    ''' leaves the grid with zero rows, which triggers the "no patient found" warning. The result
    ''' list is shown either way.
    ''' </summary>
    Private Sub SearchPatient()
        grdPatients.DataSource = RetrunGridData()
        grdPatients.DataBind()
        If grdPatients.Rows.Count = 0 Then
            _genFun.RunScript(Me, "ShowError('Warning','No patient found in given criteria');", False)
        End If
        AppContentDiv.Visible = False
        AppContentDiv.Style("Display") = "none"
        SearchListDiv.Visible = True
        SearchListDiv.Style("Display") = "block"
        AppSearch.Visible = True
        AppSearch.Style("Display") = "block"
    End Sub
    ''' <summary>
    ''' Builds an AND-joined criteria set from each non-blank search box. It returns the matching
    ''' table, or Nothing when no criteria were given, nothing matched or an exception was caught.
    ''' </summary>
    Public Function RetrunGridData() As DataTable
        Dim PatientBLL As New PatientBLL()
        Dim criteria As New Criteria()
        Dim DT As New DataTable()
        Dim DTPatient As New DataTable
        Dim genFun As New GenFunction()
        Try

            criteria.Clear()
            If txtSearchPatientID.Value.Trim().Length > 0 Then
                Dim PBLL As New PatientBLL
                ' The entered patient ID is normalised by PatientNumberConvert and written back
                ' into the box. The user then sees the converted number, and a later paging call
                ' converts the already converted value again.
                txtSearchPatientID.Value = PBLL.PatientNumberConvert(txtSearchPatientID.Value.Trim)
                criteria.Add("PtNo", "=", txtSearchPatientID.Value.Trim(), "AND")
            End If
            If txtSearchMobile.Value.Trim().Length > 0 Then
                ' Mobile, name, email and nationality match with LIKE. Patient ID, gender and date
                ' of birth need an exact "=" match, and gender is upper-cased first, so "m"
                ' becomes "M".
                criteria.Add("PtMobile", "LIKE", txtSearchMobile.Value.Trim(), "AND")
            End If
            If txtSearchFullName.Value.Trim().Length > 0 Then
                criteria.Add("PtFullName", "LIKE", txtSearchFullName.Value.Trim(), "AND")
            End If
            If txtSearchGender.Value.Trim().Length > 0 Then
                criteria.Add("PtGender", "=", txtSearchGender.Value.Trim().ToUpper(), "AND")
            End If
            If txtSearchDOB.Value.Trim().Length > 0 Then
                Dim EnteredDate As Date
                ' The DOB must parse as dd/MM/yyyy, for example 05/03/1990. If it fails, a warning
                ' is shown and the DOB is left out of the criteria, but the search still runs on
                ' any other boxes that were filled.
                If genFun.ConvertToDate(txtSearchDOB.Value, EnteredDate, "dd/MM/yyyy") Then
                    criteria.Add("PtDOB", "=", EnteredDate, "AND")
                Else
                    genFun.RunScript(Me, "ShowError('Warning','Invalid Date Format');", False)
                End If

            End If

            If txtSearchEmail.Value.Trim().Length > 0 Then
                criteria.Add("PtEmail", "LIKE", txtSearchEmail.Value.Trim(), "AND")
            End If
            If txtSearchNationality.Value.Trim().Length > 0 Then
                criteria.Add("PtNationality", "LIKE", txtSearchNationality.Value.Trim(), "AND")
            End If
            ' With every box blank, no query is run. Because SearchPatient then binds Nothing, its
            ' "no patient found" warning is also queued after this one.
            If criteria.Count() = 0 Then
                AppContentDiv.Visible = False
                AppContentDiv.Style("Display") = "none"
                SearchListDiv.Visible = True
                SearchListDiv.Style("Display") = "block"
                genFun.RunScript(Me, "ShowError('Warning','Give atleast one criteria');", False)
                txtSearchPatientID.Focus()
                Return Nothing
            End If
            DT = PatientBLL.RetrieveAsDt(criteria, "", "")
            ' An empty result is reported as Nothing rather than an empty table, so callers only
            ' see a table when it has rows.
            If DT.Rows.Count > 0 Then
                Return DT
            Else
                Return Nothing
            End If
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            genFun.RunScript(Me, "ShowError('Warning','Patient search failed')", False)
            DT.Dispose()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows or hides the #divMessage element on the client through jQuery. An empty message hides
    ''' and clears it. Otherwise the text is shown and, when bAutoHide is True, fades out after 6000
    ''' ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sJScript As String
        If sMessage = "" Then
            sJScript = "$('#divMessage').html('').hide();"
        Else
            ' sMessage is placed inside a single-quoted JavaScript string as it stands.
            sJScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then sJScript = sJScript & "$('#divMessage').delay(6000).fadeOut('slow');"
        End If
        ' The script key combines the current second with Rnd(500). This lets several messages
        ' registered in the same request each get their own key instead of colliding.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sJScript, True)
    End Sub

    ''' <summary>
    ''' Val reads the leading number and treats non-numeric text as 0, so "abc" gets the "greater
    ''' than zero" warning. With txtQty "5" and hidQty "3" the stock warning fires. A quantity equal
    ''' to the stock, such as 3 and 3, passes and the items load.
    ''' </summary>
    Protected Sub btnLoadIngredients_Click(sender As Object, e As EventArgs) Handles btnLoadIngredients.Click
        If Val(txtQty.Value.Trim) > 0 Then
            If Val(txtQty.Value.Trim) > Val(hidQty.Value.Trim) Then
                _genFun.RunScript(Me, "ShowError('Warning','Qty must be less than current stock')", False)
                txtQty.Focus()
            Else
                LoadItems(hidKitCode.Value)
            End If
        Else
            _genFun.RunScript(Me, "ShowError('Warning','Qty must be greater than zero')", False)
            txtQty.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Binds the repeater with the kit's sub-items for the current quantity. The quantity is sent
    ''' as CStr(Val(...)), so "05" is passed as "5". SaveIssue makes the same call later and pairs
    ''' its rows with these repeater items by position.
    ''' </summary>
    Private Sub LoadItems(KitCode As String)
        Dim Code As String = ""
        Dim DTResult As DataTable = New MedProductionBLL().GetSubItemsForKit(KitCode, hidoucode.Value, CStr(Val(txtQty.Value)), Code, hiddocno.Value)
        RptKitDetails.DataSource = DTResult
        RptKitDetails.DataBind()
    End Sub
    ''' <summary>
    ''' A save needs a chosen patient (hidpatientid is set in grdPatients_RowCommand) and a positive
    ''' quantity. The stock limit from btnLoadIngredients_Click is not rechecked here.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        If Len(hidpatientid.Value) > 0 Then
            If Val(txtQty.Value.Trim) > 0 Then
                SaveIssue()
            Else
                _genFun.RunScript(Me, "ShowError('Warning','Enter Master Quantity')", False)
                txtQty.Focus()
            End If

        Else
            _genFun.RunScript(Me, "ShowError('Warning','Please Enter Patient Details')", False)
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the kit's item table with the same arguments as LoadItems. It turns each row with
    ''' itemtype "Y" into an ingredient, adds one row for the kit itself from GetCSSDKitDetails, and
    ''' sends everything with the patient and session details to SaveReturn.
    ''' </summary>
    Private Sub SaveIssue()
        Try
            Dim list As New List(Of MedIngredientsDto)
            Dim KitObject As New MedProductionDto()
            Dim txtdocDate As String
            Dim txtExpDate As String
            ' Each repeater item is matched to DTItems.Rows(item.ItemIndex). The table must
            ' therefore come back in the same order and with at least as many rows as when the
            ' repeater was bound, or the values and the hidden dates will belong to different
            ' lines.
            Dim DTItems As DataTable = New MedProductionBLL().GetSubItemsForKit(hidKitCode.Value, hidoucode.Value, CStr(Val(txtQty.Value)), "", hiddocno.Value)
            For Each item As RepeaterItem In RptKitDetails.Items
                Dim row As DataRow = DTItems.Rows(item.ItemIndex)
                ' Only rows with itemtype "Y" are saved as ingredients; the other repeater rows
                ' are skipped.
                If row("itemtype") = "Y" Then
                    Dim obj As New MedIngredientsDto
                    obj.BatchNo = row("batch")
                    ' Document and expiry dates come from hidden fields inside each repeater row.
                    ' Only their first 10 characters are kept, so "05/03/2024 10:15" is parsed as
                    ' "05/03/2024". If either date fails to parse, the whole save stops without
                    ' calling SaveReturn.
                    txtdocDate = Left(Trim(DirectCast(item.FindControl("hidDocDt"), HtmlInputHidden).Value), 10)
                    If _genFun.ConvertToDate(txtdocDate, obj.DocDate, "dd/MM/yyyy") = False Then
                        _genFun.RunScript(Me, "ShowError('Warning','Invalid item document date')", False)
                        Exit Sub
                    End If
                    obj.DocNo = row("docno")
                    obj.DocType = row("doctype")
                    txtExpDate = Left(Trim(DirectCast(item.FindControl("hidExpDate"), HtmlInputHidden).Value), 10)
                    If _genFun.ConvertToDate(txtExpDate, obj.ExpiryDate, "dd/MM/yyyy") = False Then
                        _genFun.RunScript(Me, "ShowError('Warning','Invalid item expiry')", False)
                        Exit Sub
                    End If
                    obj.IngredientMedCode = row("medicinecode")
                    obj.ItscSlno = row("itc_slno")
                    obj.Mrp = row("mrp")
                    obj.MrpType = row("mrptype").ToString()
                    ' A null original MRP is stored as 0.
                    obj.OriginalMrp = IIf(IsDBNull(row("itn_originalmrp")), 0, row("itn_originalmrp"))
                    obj.Pack = row("pack")
                    obj.PurchaseType = row("purchasetype").ToString()
                    obj.Qoh = row("itn_qty")
                    obj.Quantity = row("qty")
                    obj.Rate = row("rate")
                    obj.Stockable = row("stockable")
                    obj.Strip = row("strip")
                    obj.SupplierCode = row("suppliercode").ToString()
                    obj.TaxCode = row("taxcode")
                    obj.Txnsalper = row("txn_salper")
                    obj.UserCode = Session("UserCode")
                    obj.MultiHospitalCode = Session("HoCode")

                    ' This branch is only reached for itemtype "Y", so Returnable ends up True for
                    ' every ingredient in the list.
                    If row("itemtype") <> "" Then
                        If row("itemtype") = "Y" Then
                            obj.Returnable = True
                        Else
                            obj.Returnable = False
                        End If
                    End If
                    ' Line amount is quantity times MRP: a quantity of 2 at an MRP of 10 gives 20.
                    obj.Amount = obj.Quantity * obj.Mrp
                    Dim remarks As New HtmlInputText()
                    remarks.Value = txtremarks.Value
                    ' Apostrophes are stripped from the ingredient remarks, so "Dr's note" becomes
                    ' "Drs note".
                    remarks.Value = remarks.Value.Replace("'", "")
                    obj.Remarks = remarks.Value

                    list.Add(obj)
                End If
            Next
            Dim sum As Double
            ' The sum covers the ingredient rows only, because it is taken before the kit row is
            ' added. For items with amounts 20 and 5, ProductRate becomes 25.
            sum = list.Sum(Function(x) Convert.ToDouble(x.Amount))

            Dim ComponentsObject As New MedIngredientsDto
            Dim DTKit As New DataTable
            ' Only the first row of the kit details is used, and it describes the kit line itself.
            DTKit = New MedProductionBLL().GetCSSDKitDetails(hidKitCode.Value, hiddocno.Value, hidoucode.Value)

            If DTKit.Rows.Count > 0 Then
                ComponentsObject.BatchNo = DTKit.Rows(0)("ITC_BATCHNO")
                ComponentsObject.DocDate = DTKit.Rows(0)("ITD_DOCDT")
                ComponentsObject.DocNo = DTKit.Rows(0)("ITC_DOCNO")
                ComponentsObject.DocType = DTKit.Rows(0)("ITC_DOCTYPE")
                ComponentsObject.ExpiryDate = DTKit.Rows(0)("ITD_EXPDATE")
                ComponentsObject.IngredientMedCode = DTKit.Rows(0)("IT_CODE")
                ComponentsObject.ItscSlno = DTKit.Rows(0)("ITC_SLNO")
                ComponentsObject.Mrp = DTKit.Rows(0)("ITN_MRP")
                ComponentsObject.MrpType = DTKit.Rows(0)("ITC_MRPTYPE")
                ComponentsObject.OriginalMrp = IIf(IsDBNull(DTKit.Rows(0)("ITN_ORIGINALMRP")), 0, DTKit.Rows(0)("ITN_ORIGINALMRP"))
                ComponentsObject.Pack = DTKit.Rows(0)("ITN_PACK")
                ComponentsObject.PurchaseType = DTKit.Rows(0)("ITC_PURTYPE")
                ComponentsObject.Qoh = DTKit.Rows(0)("ITN_QTY")
                ' The kit row takes the master quantity from txtQty, not a quantity from the
                ' table. Its amount is that quantity times the kit MRP, and it is always marked
                ' not returnable.
                ComponentsObject.Quantity = Val(txtQty.Value.Trim())
                ComponentsObject.Rate = DTKit.Rows(0)("ITN_PRATE")
                ComponentsObject.Stockable = DTKit.Rows(0)("MCC_STOCKABLE")
                ComponentsObject.Strip = DTKit.Rows(0)("ITN_STRIP")
                ' A null supplier code is stored as 0.
                ComponentsObject.SupplierCode = IIf(IsDBNull(DTKit.Rows(0)("SU_CODE")), 0, DTKit.Rows(0)("SU_CODE"))
                ComponentsObject.TaxCode = DTKit.Rows(0)("TX_CODE")
                ComponentsObject.Txnsalper = DTKit.Rows(0)("TXN_SALPER")
                ComponentsObject.UserCode = Session("UserCode")
                ComponentsObject.MultiHospitalCode = Session("HoCode")
                ComponentsObject.Returnable = False
                ComponentsObject.Amount = ComponentsObject.Quantity * ComponentsObject.Mrp
                Dim remarks As New HtmlInputText()
                remarks.Value = txtremarks.Value
                ' Unlike the ingredient rows, the kit row's remarks replace each apostrophe with a
                ' double quote rather than removing it.
                remarks.Value = remarks.Value.Replace("'", """")
                ComponentsObject.Remarks = remarks.Value
            Else
                ' When no kit details are found, nothing is saved and the ingredient list built so
                ' far is discarded.
                _genFun.RunScript(Me, "ShowError('Warning','Unable to access kit information')", False)
                Exit Sub
            End If
            list.Add(ComponentsObject)

            KitObject.IngredientsList = list
            KitObject.PatientNo = hidpatientid.Value
            KitObject.ProductRate = sum
            ' Session values are read with ToString here, so a missing HoCode, UserCode or
            ' OutletCode throws and ends in the catch block's "Data Not Saved" message.
            KitObject.MultiHospitalCode = Session("HoCode").ToString()
            KitObject.UserCode = Session("UserCode").ToString()
            KitObject.OutletCode = Session("OutletCode").ToString()
            KitObject.FinYear = New SettingsBLL().GetFinancialYear(DateTime.Now)

            Dim success As Boolean = New MedProductionBLL().SaveReturn(KitObject)

            If success = True Then
                ' After a successful save the browser reloads the page, which resets the patient,
                ' kit and quantity fields for the next entry.
                _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully');window.location.reload();", False)
            Else
                _genFun.RunScript(Me, "ShowError('Warning','Data Not Saved')", False)
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFun.RunScript(Me, "ShowError('Warning','Data Not Saved')", False)
        End Try


    End Sub
End Class
