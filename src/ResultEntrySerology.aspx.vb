Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Globalization

''' <summary>
''' Runs a lab result-entry page for one billed test: it shows the patient and sample header,
''' records a microscopy report, keeps a list of antibiotics with dose and duration, and offers
''' print and preview of results. On the first request Page_Load calls LoadRights, LoadLabResult,
''' LoadMasterData and LoadRepeater in that order. LoadLabResult needs the rights table that
''' LoadRights puts in ViewState, and it copies the bill keys from the query string into hidden
''' fields that the other loaders and the save read. The repeater keeps no data source between
''' postbacks, so each command rebuilds its rows from the hidden inputs inside every item and then
''' binds again. A deleted antibiotic that was already saved stays in the list, marked Removed and
''' hidden, so the save can pass it on with its flags. Save, print and preview check the rights
''' table before they call LabResultBLL, and print and preview hand their rows to the preview page
''' through Session("PrintData").
''' </summary>
Public Class LabResult_ResultEntrySerology
    Inherits System.Web.UI.Page

    Protected WithEvents ScriptManager1 As System.Web.UI.ScriptManager
    Protected WithEvents divLoadMessage As System.Web.UI.UpdateProgress
    Protected WithEvents DivPtId As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivPtName As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivPtAge As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivPtype As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivBillNo As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivSample As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DvSample As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidSex As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidDayAge As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidMothAge As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidYearAge As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents DivDoctor As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivpatType As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivHospitalClinic As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivBillDate As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divWorkListNo As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivworkList As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivSampleTime As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivElapse As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents HidBmcCnt As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HidBmcSlno As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidRPC_SLNO As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents HidPD_CODE As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblProcedure As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtLabNo As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtDateReceived As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtDateCollection As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtSpecimen As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidSpecimenCode As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtSite As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtClinData As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtProDiagno As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtReport1 As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtReport2 As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtOpinion As System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtDoneBy As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents HidDoneby As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents RptItemDetails As System.Web.UI.WebControls.Repeater
    Protected WithEvents updAntiBiotics As System.Web.UI.UpdatePanel
    Protected WithEvents ChkHideresult As System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents chkproresult As System.Web.UI.WebControls.CheckBox
    Protected WithEvents btnViewpreResult As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnSave As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnPrint As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnclose As System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnTempSave As System.Web.UI.HtmlControls.HtmlInputSubmit
    Protected WithEvents hdnMode As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidMicroSlno As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents updMessage As System.Web.UI.UpdatePanel
    Protected WithEvents DischargeRequest As System.Web.UI.HtmlControls.HtmlForm

    Dim _genFn As New GenFunction
    Dim _labBLL As New Cylaza.Mediware.CAS.Domain.LabResultBLL

    ''' <summary>
    ''' Checks the session on every request. The loaders run only on the first request, because
    ''' later postbacks get their field values back from ViewState and the posted form. DrawPickers
    ''' is sent on every request, postbacks included.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here
        _genFn.CheckSession()
        If Not Page.IsPostBack Then
            ' These are only defaults. LoadLabResult replaces the collection date with the sample
            ' date, and LoadMasterData replaces both dates when a saved record exists.
            txtDateReceived.Value = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            txtDateCollection.Value = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
            ' The order matters. LoadLabResult reads ViewState("Rights") filled here, and it sets
            ' HidBmcSlno, HidBmcCnt and HidPD_CODE, which LoadMasterData and LoadRepeater use as
            ' keys.
            LoadRights()
            LoadLabResult()
            LoadMasterData()
            LoadRepeater()
        End If
        _genFn.RunScript(Me, "DrawPickers();", True)
    End Sub
    ''' <summary>
    ''' Caches the user's menu rights in ViewState so later postbacks (print, master reload) can
    ''' test them without another lookup. It also shows or hides header sections from the lab
    ''' parameters. LoadMasterData calls it again, so it must stay free of side effects beyond
    ''' these.
    ''' </summary>
    Private Sub LoadRights()
        Dim MenuBll As MenuBLL = New MenuBLL()
        Dim dtrights As DataTable = MenuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "LR", "S", "")
        ' Every later rights check selects on CMENU_UNIQUEID in this table, so it must be set
        ' before LoadLabResult runs.
        ViewState("Rights") = dtrights
        Dim BillLab As LabResultBLL = New LabResultBLL()
        _genFn.CheckSession()
        Dim entitySet As LABParameterSettingDTO = BillLab.GetLabParameter(Session("HoCode"), Session("LbCode"))
        Dim WorklistRequired As Char = entitySet.WorkListRequired

        ' The worklist section is shown only for exactly "Y". Any other value, blank included,
        ' hides it.
        If WorklistRequired = "Y" Then
            DivworkList.Visible = True
        Else
            DivworkList.Visible = False
        End If

        Dim SCRequired As Char = entitySet.SCRequired

        ' The sample sections are hidden only for exactly "N". Any other value shows them.
        If SCRequired = "N" Then
            DvSample.Visible = False
            DivElapse.Visible = False
        Else
            DvSample.Visible = True
            DivElapse.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Binds the antibiotic repeater for the current bill, count and sub-code read from the hidden
    ''' fields. When the lookup returns Nothing or no rows, it binds an empty table with the same
    ''' six columns that ItemCommand builds, so the repeater still renders its templates.
    ''' </summary>
    Private Sub LoadRepeater()
        Dim dtAnti As New DataTable
        dtAnti.Columns.Add("AntbioticsName")
        dtAnti.Columns.Add("AntbioticsCode")
        dtAnti.Columns.Add("Doze")
        dtAnti.Columns.Add("Duration")
        dtAnti.Columns.Add("Saved")
        dtAnti.Columns.Add("Removed")
        ' The keys come from the hidden fields set in LoadLabResult. If this runs before them, the
        ' trimmed empty strings are passed instead.
        Dim Antbiotics As DataTable = New LabResultBLL().GetAntibioticsForResult(HidBmcSlno.Value.Trim(), HidBmcCnt.Value.Trim(), HidPD_CODE.Value.Trim(), "N"c)
        If Not IsNothing(Antbiotics) Then
            If Antbiotics.Rows.Count > 0 Then
                RptItemDetails.DataSource = Antbiotics
                RptItemDetails.DataBind()
            Else
                RptItemDetails.DataSource = dtAnti
                RptItemDetails.DataBind()
            End If

        Else
            RptItemDetails.DataSource = dtAnti
            RptItemDetails.DataBind()
        End If
    End Sub
    ''' <summary>
    ''' Fills the patient and test header from the first row of GetNormalValueResult for the
    ''' query-string keys. It then sets the technician field and the provisional checkbox from the
    ''' user's rights. Any exception is logged and the user sees only a generic warning.
    ''' </summary>
    Private Sub LoadLabResult()
        Try
            Dim ResultTable As DataTable
            Dim BmcSlno As String
            Dim bmcCnt As String
            Dim strPatName As String
            ' A missing LbCode session value makes ToString throw, which lands in the Catch below.
            Dim LbCode As String = Session("LbCode").ToString().Trim()
            Dim PDCode As String
            BmcSlno = Request("BmcSlno")
            bmcCnt = Request("bmcCnt")

            PDCode = Request("PdCode")

            ' The keys are stored in hidden inputs so that postbacks (save, repeater commands)
            ' still know which bill they work on after the query string is no longer read.
            HidBmcSlno.Value = BmcSlno
            HidBmcCnt.Value = bmcCnt
            Dim sexText As String
            Dim ptAgeString As String

            strPatName = ""
            ' Only row 0 is used. When no row comes back, the header stays empty but the rights
            ' checks after the If still run.
            ResultTable = _labBLL.GetNormalValueResult(BmcSlno, "", LbCode, Session("HoCode"), PDCode, bmcCnt, "", "")

            If ResultTable.Rows.Count > 0 Then
                ' The hidden PD code becomes the sub-code TSC_PDCODESUB, not the PdCode from the
                ' query string. Every later BLL call uses this value.
                HidPD_CODE.Value = IIf(Not IsDBNull(ResultTable.Rows(0)("TSC_PDCODESUB")), ResultTable.Rows(0)("TSC_PDCODESUB"), "")
                DivBillNo.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("BM_NO")), ResultTable.Rows(0)("BM_NO"), "")
                ' The display name is the salutation alias, a space, then the name, with blanks in
                ' place of nulls.
                strPatName = IIf(Not IsDBNull(ResultTable.Rows(0)("Sac_Alias")), ResultTable.Rows(0)("Sac_Alias"), "") & " " & IIf(Not IsDBNull(ResultTable.Rows(0)("PTC_NAME")), ResultTable.Rows(0)("PTC_NAME"), "")
                ptAgeString = ""
                ' Builds a compact age from the parts that are positive. For example, years 5,
                ' months 3 and days 0 give "5Y 3M ". A patient with all parts at zero gets an
                ' empty age.
                If (Not IsDBNull(ResultTable.Rows(0)("PTN_YEARAGE")) AndAlso ResultTable.Rows(0)("PTN_YEARAGE") > 0) Then
                    ptAgeString = ptAgeString & ResultTable.Rows(0)("PTN_YEARAGE").ToString() & "Y "
                End If
                If (Not IsDBNull(ResultTable.Rows(0)("PTN_MONTHAGE")) AndAlso ResultTable.Rows(0)("PTN_MONTHAGE") > 0) Then
                    ptAgeString = ptAgeString & ResultTable.Rows(0)("PTN_MONTHAGE").ToString() & "M "
                End If
                If (Not IsDBNull(ResultTable.Rows(0)("PTN_DAYAGE")) AndAlso ResultTable.Rows(0)("PTN_DAYAGE") > 0) Then
                    ptAgeString = ptAgeString & ResultTable.Rows(0)("PTN_DAYAGE").ToString() & "D"
                End If
                ' Only "I" and "O" set a legend. Any other non-blank code leaves the type div as
                ' rendered.
                If (Not IsDBNull(ResultTable.Rows(0)("BMC_IPOP"))) Then
                    If ResultTable.Rows(0)("BMC_IPOP").Trim.Length > 0 Then
                        Select Case (ResultTable.Rows(0)("BMC_IPOP").Trim)
                            Case "I"
                                DivpatType.Attributes.Add("class", "IP Legend")
                                DivpatType.InnerText = "IP"
                            Case "O"
                                DivpatType.Attributes.Add("class", "OP Legend")
                                DivpatType.InnerText = "OP"
                        End Select
                    End If
                End If

                DivDoctor.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("DOC_NAME")), ResultTable.Rows(0)("DOC_NAME"), "")
                DivPtId.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("PT_NO")), ResultTable.Rows(0)("PT_NO"), "")
                ' A null sex reads as an empty string here, so it falls into Case Else and shows
                ' "Other".
                Select Case ResultTable.Rows(0)("PTC_SEX").ToString.Trim
                    Case "M"
                        sexText = "Male"
                    Case "F"
                        sexText = "Female"
                    Case "T"
                        sexText = "Transgender"
                    Case "O"
                        sexText = "Other"
                    Case Else
                        sexText = "Other"
                End Select
                ' The hidden fields keep the raw sex code and the numeric age parts, with 0 in
                ' place of null ages, for use outside this method.
                hidSex.Value = IIf(Not IsDBNull(ResultTable.Rows(0)("PTC_SEX")), ResultTable.Rows(0)("PTC_SEX"), "")
                hidDayAge.Value = IIf(Not IsDBNull(ResultTable.Rows(0)("PTN_dAYAGE")), ResultTable.Rows(0)("PTN_dAYAGE"), 0)
                hidMothAge.Value = IIf(Not IsDBNull(ResultTable.Rows(0)("PTN_MONTHAGE")), ResultTable.Rows(0)("PTN_MONTHAGE"), 0)
                hidYearAge.Value = IIf(Not IsDBNull(ResultTable.Rows(0)("PTN_YEARAGE")), ResultTable.Rows(0)("PTN_YEARAGE"), 0)
                DivHospitalClinic.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("HospitalName")), ResultTable.Rows(0)("HospitalName").ToString().Trim.Replace("Mes ", "MES "), "")

                ' A null sample number shows as 0. A null elapsed time shows as blank.
                DivSample.InnerHtml = IIf(Not IsDBNull(ResultTable.Rows(0)("SMC_SLNO")), ResultTable.Rows(0)("SMC_SLNO"), 0)
                DivSampleTime.InnerHtml = IIf(Not IsDBNull(ResultTable.Rows(0)("Elapsetime")), ResultTable.Rows(0)("Elapsetime"), "")

                ' Colours the elapsed time against the procedure's duration, in the same units.
                ' For example, with Duration 60: elapsed 70 turns red, elapsed 30 turns yellow
                ' (30*2 >= 60), and elapsed 20 stays plain. A zero or null duration skips the
                ' colouring.
                Dim stminute As Integer = IIf(Not IsDBNull(ResultTable.Rows(0)("ActElapsetime")), ResultTable.Rows(0)("ActElapsetime"), 0)
                Dim Duration As Integer = IIf(Not IsDBNull(ResultTable.Rows(0)("Pdn_Duration")), ResultTable.Rows(0)("Pdn_Duration"), 0)
                If Duration > 0 Then
                    If Duration < stminute Then
                        DivSampleTime.Style.Add("background-color", "red")
                    Else
                        If stminute * 2 >= Duration Then
                            DivSampleTime.Style.Add("background-color", "yellow")
                        End If
                    End If

                End If

                divWorkListNo.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("TSC_WORKLISTNO")), ResultTable.Rows(0)("TSC_WORKLISTNO").ToString.Trim(), "")
                ' The sample collection time, when present, replaces the current-time default set
                ' in Page_Load.
                If Not IsDBNull(ResultTable.Rows(0)("SMC_DATE")) Then
                    txtDateCollection.Value = CDate(ResultTable.Rows(0)("SMC_DATE")).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
                End If
                DivBillDate.InnerText = CDate(ResultTable.Rows(0)("bmd_date")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)

                If ResultTable.Rows(0)("ttc_pttype") = "VI" Then
                    ChkHideresult.Checked = True
                    DivPtype.Attributes.Add("class", "vipStyle Legend LGShadow")
                    DivPtype.InnerText = "VIP"

                ElseIf ResultTable.Rows(0)("ttc_pttype") = "VV" Then
                    ChkHideresult.Checked = True
                    DivPtype.Attributes.Add("class", "vvipStyle Legend LGShadow")
                    DivPtype.InnerText = "VVIP"
                Else
                    ChkHideresult.Checked = False
                End If

                ' Pre-fills the technician with the logged-in user's default. LoadMasterData
                ' overwrites it with the saved technician when a record exists.
                Dim dtTech As DataTable = _labBLL.GetDefaultLabTechnician(Session("UserCode"))
                If dtTech.Rows.Count > 0 Then
                    txtDoneBy.Value = dtTech.Rows(0)("LTC_DESC")
                    HidDoneby.Value = dtTech.Rows(0)("LT_CODE")
                End If

                DivPtName.InnerText = strPatName
                DivPtAge.InnerText = sexText & "/" & ptAgeString
                ' Ticked only when tsc_checked is "P". Null and any other value leave it unticked.
                chkproresult.Checked = IIf(Not IsDBNull(ResultTable.Rows(0)("tsc_checked")), IIf(ResultTable.Rows(0)("tsc_checked") = "P", True, False), False)
                If Not IsDBNull(ResultTable.Rows(0)("TSC_RESULTHIDE")) AndAlso ResultTable.Rows(0)("TSC_RESULTHIDE") = "Y" Then
                    ChkHideresult.Checked = True
                End If

                lblProcedure.InnerText = IIf(Not IsDBNull(ResultTable.Rows(0)("Test")), ResultTable.Rows(0)("Test"), 0)
            End If
            ' The technician box can be changed only with the ALLOW_LABTECH_CHANGE right. Without
            ' it, the default or saved technician is fixed.
            Dim CntTo As Integer = DirectCast(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_LABTECH_CHANGE'").Count()
            If CntTo > 0 Then
                txtDoneBy.Disabled = False
            Else
                txtDoneBy.Disabled = True
            End If
            ' Marking a result provisional needs the PROVI_RESULTMARK_INENTRY right. Without it,
            ' the checkbox keeps whatever state the data gave it but cannot be changed.
            Dim CntProvisional As Integer = DirectCast(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='PROVI_RESULTMARK_INENTRY'").Count()
            If CntProvisional > 0 Then
                chkproresult.Enabled = True
            Else
                chkproresult.Enabled = False
            End If

        Catch Ex As Exception

            _genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , " + "Exception: " + Ex.Message + " " + "Exception Path : " & HttpContext.Current.Request.RawUrl, Ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Something Wrong Happens');", True)
        End Try
    End Sub
    ''' <summary>
    ''' Handles the antibiotic grid commands. Each branch rebuilds a DataTable from the hidden
    ''' inputs of the current items because the repeater has no data source after a postback. The
    ''' new-entry controls are found in the repeater's last child control, through Controls(Count -
    ''' 1).Controls(0).
    ''' </summary>
    Protected Sub RptItemDetails_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles RptItemDetails.ItemCommand
        Dim i, j, k As Integer
        Dim dr As DataRow
        Dim dt As New DataTable
        _genFn.CheckSession()
        dt.Columns.Add("AntbioticsName")
        dt.Columns.Add("AntbioticsCode")
        dt.Columns.Add("Doze")
        dt.Columns.Add("Duration")
        dt.Columns.Add("Saved")
        dt.Columns.Add("Removed")
        Try
            Select Case e.CommandName
                Case "AddRow"
                    ' The name box is re-enabled first because EditItem disables it, and an AddRow
                    ' ends the edit.
                    Dim ticon As Control = RptItemDetails.Controls(RptItemDetails.Controls.Count - 1).Controls(0)
                    DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Disabled = False
                    'If we click on the AddRow button then CommandName is AddRow and we are adding the new data.
                    If DirectCast(ticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value = "" Then
                        ' An empty hidden code means no antibiotic was chosen, even if a name was
                        ' typed, so nothing is added.
                        _genFn.RunScript(Me, "ShowError('Warning','Please select a valid antibiotic');", False)
                        DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Focus()

                        _genFn.RunScript(Me, "ActiveTab();EnableAll();loadTabs();", True)
                        Exit Sub
                    End If
                    ticon = Nothing
                    ' Copies every current row, Removed ones included, so soft-deleted saved rows
                    ' are kept through the rebind and reach the save.
                    For i = 0 To RptItemDetails.Items.Count - 1
                        dr = dt.NewRow
                        dr("AntbioticsName") = DirectCast(RptItemDetails.Items(i).FindControl("hidantibioticsnames"), HtmlInputHidden).Value

                        dr("AntbioticsCode") = DirectCast(RptItemDetails.Items(i).FindControl("hidantibioticscodes"), HtmlInputHidden).Value

                        dr("Doze") = DirectCast(RptItemDetails.Items(i).FindControl("hiddoze"), HtmlInputHidden).Value

                        dr("Duration") = DirectCast(RptItemDetails.Items(i).FindControl("hidduration"), HtmlInputHidden).Value
                        dr("Saved") = DirectCast(RptItemDetails.Items(i).FindControl("hidSaved"), HtmlInputHidden).Value
                        dr("Removed") = DirectCast(RptItemDetails.Items(i).FindControl("hidRemoved"), HtmlInputHidden).Value
                        dt.Rows.Add(dr)
                    Next
                    Dim txticon As Control = RptItemDetails.Controls(RptItemDetails.Controls.Count - 1).Controls(0)

                    ' Picks one of three cases for the entered code. In edit mode ("E") with the
                    ' code already listed, the existing row is updated in place and edit mode is
                    ' cleared. When the code is absent, or listed as Removed=1, a new unsaved row
                    ' is made. Otherwise the code is a duplicate and is rejected.
                    If Not dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "'").Count = 0 And hdnMode.Value = "E" Then
                        hdnMode.Value = ""
                        dr = dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "'").FirstOrDefault()
                    ElseIf dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "'").Count = 0 Or dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "' AND Removed=1").Count() <> 0 Then
                        dr = dt.NewRow
                        dr("Saved") = 0
                        dr("Removed") = 0
                    Else
                        _genFn.RunScript(Me, "ShowError('Warning','Antibiotic already added');", False)
                        _genFn.RunScript(Me, "ActiveTab();EnableAll();loadTabs();", True)
                        DirectCast(txticon.FindControl("txtantbioticsname"), HtmlInputText).Focus()
                        Exit Sub
                    End If
                    ' In the edit case dr is a row already in dt, so these assignments change it
                    ' in place without a second Add.
                    dr("AntbioticsName") = DirectCast(txticon.FindControl("txtantbioticsname"), HtmlInputText).Value

                    dr("AntbioticsCode") = DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value

                    dr("Doze") = DirectCast(txticon.FindControl("txtdoze"), HtmlInputText).Value

                    dr("Duration") = DirectCast(txticon.FindControl("txtduration"), HtmlInputText).Value

                    ' Re-runs the "new row" test so that only new rows are appended. For example,
                    ' re-adding code A1 after a saved A1 was deleted appends a second A1 row with
                    ' Saved=0, and the old Removed=1 row stays hidden beside it.
                    If dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "'").Count = 0 Or dt.Select("AntbioticsCode='" & DirectCast(txticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value & "' AND Removed=1").Count() <> 0 Then
                        dt.Rows.Add(dr)
                    End If

                    DirectCast(txticon.FindControl("txtantbioticsname"), HtmlInputText).Focus()
                    txticon = Nothing

                    dt.AcceptChanges()
                    ' Rebinding redraws the item rows from dt, which now holds the new or updated
                    ' entry.
                    RptItemDetails.DataSource = dt
                    RptItemDetails.DataBind()

                    ' Moves the browser focus to the entry box by its rendered client id, because
                    ' the server-side Focus call above comes before the rebind.
                    _genFn.RunScript(Me, "$('#RptItemDetails_txtantbioticsname').focus();", True)

                ' Loads the chosen item's values into the entry row and locks the name, so that
                ' only dose and duration change. It sets mode "E" so the next AddRow updates that
                ' row instead of rejecting it as a duplicate. No rebind happens here.
                Case "EditItem"
                    hdnMode.Value = "E"
                    dt.Clear()
                    For k = 0 To RptItemDetails.Items.Count - 1
                        ' Items are matched by the CommandArgument against each item's hidItemSlno
                        ' value.
                        If e.CommandArgument = DirectCast(RptItemDetails.Items(k).FindControl("hidItemSlno"), HtmlInputHidden).Value Then
                            Dim ticon As Control = RptItemDetails.Controls(RptItemDetails.Controls.Count - 1).Controls(0)
                            DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Value = DirectCast(RptItemDetails.Items(k).FindControl("hidantibioticsnames"), HtmlInputHidden).Value
                            DirectCast(ticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value = DirectCast(RptItemDetails.Items(k).FindControl("hidantibioticscodes"), HtmlInputHidden).Value
                            DirectCast(ticon.FindControl("txtdoze"), HtmlInputText).Value = DirectCast(RptItemDetails.Items(k).FindControl("hiddoze"), HtmlInputHidden).Value.Trim()
                            DirectCast(ticon.FindControl("txtduration"), HtmlInputText).Value = DirectCast(RptItemDetails.Items(k).FindControl("hidduration"), HtmlInputHidden).Value
                            DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Disabled = True
                            ticon = Nothing
                        End If

                    Next
                ' Rebuilds the list without the target when it was never saved. A saved target is
                ' kept with Removed=1 so the save can pass it on as deleted. For example, deleting
                ' an unsaved row drops it, while deleting a saved row hides it through
                ' ItemDataBound.
                Case "DeleteItem"

                    dt.Clear()

                    'If we click on DeleteItem then as per the condition in the If block remove it from dt i.e., removing from the repeater control.
                    For j = 0 To RptItemDetails.Items.Count - 1
                        ' A row is kept if it is not the target, or if it is saved (hidSaved
                        ' equals 1), whichever it is.
                        If e.CommandArgument <> DirectCast(RptItemDetails.Items(j).FindControl("hidItemSlno"), HtmlInputHidden).Value Or DirectCast(RptItemDetails.Items(j).FindControl("hidSaved"), HtmlInputHidden).Value = 1 Then
                            dr = dt.NewRow
                            dr("AntbioticsName") = DirectCast(RptItemDetails.Items(j).FindControl("hidantibioticsnames"), HtmlInputHidden).Value
                            dr("AntbioticsCode") = DirectCast(RptItemDetails.Items(j).FindControl("hidantibioticscodes"), HtmlInputHidden).Value
                            dr("Doze") = DirectCast(RptItemDetails.Items(j).FindControl("hiddoze"), HtmlInputHidden).Value
                            dr("Duration") = DirectCast(RptItemDetails.Items(j).FindControl("hidduration"), HtmlInputHidden).Value

                            dr("Saved") = DirectCast(RptItemDetails.Items(j).FindControl("hidSaved"), HtmlInputHidden).Value

                            ' Only the target row gets Removed forced to 1. The other rows keep
                            ' their earlier Removed flag, so past deletions survive.
                            If e.CommandArgument = DirectCast(RptItemDetails.Items(j).FindControl("hidItemSlno"), HtmlInputHidden).Value Then
                                dr("Removed") = 1
                            Else
                                dr("Removed") = DirectCast(RptItemDetails.Items(j).FindControl("hidRemoved"), HtmlInputHidden).Value
                            End If
                            dr("Saved") = DirectCast(RptItemDetails.Items(j).FindControl("hidSaved"), HtmlInputHidden).Value
                            dt.Rows.Add(dr)
                        End If

                    Next

                    dt.AcceptChanges()
                    RptItemDetails.DataSource = dt
                    RptItemDetails.DataBind()
                ' Empties the entry row and unlocks the name box. This abandons an edit that was
                ' loaded by EditItem without touching the list.
                Case "ClearItem"
                    Dim ticon As Control = RptItemDetails.Controls(RptItemDetails.Controls.Count - 1).Controls(0)
                    DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Value = String.Empty
                    DirectCast(ticon.FindControl("hidantbioticscode"), HtmlInputHidden).Value = String.Empty
                    DirectCast(ticon.FindControl("txtdoze"), HtmlInputText).Value = String.Empty
                    DirectCast(ticon.FindControl("txtduration"), HtmlInputText).Value = String.Empty
                    DirectCast(ticon.FindControl("txtantbioticsname"), HtmlInputText).Disabled = False
                    ticon = Nothing

            End Select
        Catch Ex As Exception

            _genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , " + "Exception: " + Ex.Message + " " + "Exception Path : " & HttpContext.Current.Request.RawUrl, Ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Something wrong happens');", True)
        End Try
    End Sub
    ''' <summary>
    ''' Hides rows whose Removed flag is 1 instead of dropping them. They stay in Items, so the
    ''' rebuild loops and the save still read their hidden fields and send them as deletions.
    ''' </summary>
    Protected Sub RptItemDetails_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles RptItemDetails.ItemDataBound

        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            If DirectCast(e.Item.FindControl("hidRemoved"), HtmlInputHidden).Value = 1 Then
                e.Item.Visible = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Validates, builds a MicroscopyResult from the form, checks the dates against the bill date,
    ''' attaches every antibiotic row with its flags and sends it to the BLL. It stops at the first
    ''' failed check and shows a warning. On success it reloads the saved record and the list, so
    ''' the Saved and Removed flags match the stored state.
    ''' </summary>
    Private Sub SaveMicroscopyResultEntry()
        If ValidatePage() Then
            Dim LabResult As MicroscopyResult
            Dim MicroSco As MicroscopyResult = New MicroscopyResult With {
                .BillNo = HidBmcSlno.Value.Trim(),
                .BmcCnt = HidBmcCnt.Value.Trim(),
                .PdCode = HidPD_CODE.Value.Trim(),
                .Site = txtSite.Value.Trim(),
                .SpecimenCode = hidSpecimenCode.Value.Trim(),
                .EntryDone = HidDoneby.Value.Trim(),
                .ClinicalData = txtClinData.Value.Trim(),
                .ProvisionalDiagnosis = txtProDiagno.Value,
                .PreliminaryReport = txtReport1.Value,
                .FinalReport = txtReport2.Value,
                .LabNo = txtLabNo.Value,
                .Opinion = txtOpinion.Value,
                .MultiHospitalCode = Session("HoCode").ToString(),
                .UserCode = Session("UserCode").ToString(),
                .OuCode = Session("OutletCode").ToString()
            }
            ' hidMicroSlno is filled by LoadMasterData from an existing record. Its presence
            ' switches the call from Save to Edit of that serial number.
            If hidMicroSlno.Value <> "" Then
                MicroSco.Slno = hidMicroSlno.Value
                MicroSco.Mode = "Edit"
            Else
                MicroSco.Mode = "Save"
            End If

            ' The received date is required in dd/MM/yyyy. An unparseable value stops the save.
            If Not _genFn.ConvertToDate(txtDateReceived.Value, MicroSco.ReceivedDate, "dd/MM/yyyy") Then
                _genFn.RunScript(Me, "ShowError('Warning','Please enter a valid received date');", True)
                txtDateReceived.Focus()
                Exit Sub
            End If
            If txtDateCollection.Value.Trim.Length > 0 Then
                If Not _genFn.ConvertToDate(txtDateCollection.Value.Trim(), MicroSco.ClinicalReceivedDate, "dd/MM/yyyy hh:mm:ss tt") Then
                    _genFn.RunScript(Me, "ShowError('Warning','Please enter a valid collection date');", True)
                    txtDateCollection.Focus()
                    Exit Sub
                End If
            Else
                MicroSco.ClinicalReceivedDate = DateTime.MinValue
            End If
            ' The provisional received date is always today at midnight, because only the date
            ' part is formatted and parsed.
            _genFn.ConvertToDate(DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), MicroSco.ProvisionalReceivedDate, "dd/MM/yyyy")
            Dim BillDateTime As Date = New Date
            ' The bill date is read back from the header div's text. When that text is empty,
            ' BillDateTime stays at the default Date of 01/01/0001, so the comparisons below pass.
            If DivBillDate.InnerText.Trim.Length > 0 AndAlso Not _genFn.ConvertToDate(DivBillDate.InnerText.Trim(), BillDateTime, "dd/MM/yyyy") Then
                _genFn.RunScript(Me, "ShowError('Warning','Error on bill date format');", True)
                Exit Sub
            End If
            If Not IsNothing(BillDateTime) Then
                ' The received date may not be before the bill date. For example, a bill on
                ' 10/05/2024 and a received date of 09/05/2024 are rejected. An equal date is
                ' allowed.
                If MicroSco.ReceivedDate < BillDateTime Then
                    _genFn.RunScript(Me, "ShowError('Warning','Received date should be grater than billed date');", True)
                    txtDateReceived.Focus()
                    Exit Sub
                End If

                If MicroSco.ClinicalReceivedDate <> DateTime.MinValue AndAlso MicroSco.ClinicalReceivedDate < BillDateTime Then
                    _genFn.RunScript(Me, "ShowError('Warning','Collection date should be grater than billed date');", True)
                    txtDateCollection.Focus()
                    Exit Sub
                End If
            End If
            ' Every item is sent, hidden ones included, with Saved and Removed mapped from "0" to
            ' False and from anything else to True. This lets the BLL tell new, kept and deleted
            ' antibiotics apart.
            For i As Integer = 0 To RptItemDetails.Items.Count - 1
                Dim antbio As New Antibiotics
                With RptItemDetails
                    antbio.AntibioticCode = DirectCast(.Items(i).FindControl("hidantibioticscodes"), HtmlInputHidden).Value

                    antbio.Doze = DirectCast(.Items(i).FindControl("hiddoze"), HtmlInputHidden).Value
                    antbio.Duration = DirectCast(.Items(i).FindControl("hidduration"), HtmlInputHidden).Value
                    antbio.Saved = IIf(DirectCast(.Items(i).FindControl("hidSaved"), HtmlInputHidden).Value = 0, False, True)
                    antbio.Removed = IIf(DirectCast(.Items(i).FindControl("hidRemoved"), HtmlInputHidden).Value = 0, False, True)

                End With
                MicroSco.ListOfAntibiotics.Add(antbio)
            Next

            ' The two checkboxes become single-letter flags: "Y"/"N" for hide and "P"/"N" for
            ' provisional.
            If ChkHideresult.Checked Then
                MicroSco.HideResult = "Y"
            Else
                MicroSco.HideResult = "N"
            End If

            If chkproresult.Checked Then
                MicroSco.ProvisionalResult = "P"
            Else
                MicroSco.ProvisionalResult = "N"
            End If
            LabResult = New LabResultBLL().SaveMicroscopyResultEntry(MicroSco)
            ' ReturnStatus "T" means saved. "C" means the result is already verified, and the
            ' remark is JavaScript-encoded before it is placed inside the script string. Any other
            ' status shows a generic error.
            If LabResult.ReturnStatus = "T" Then
                _genFn.RunScript(Me, "ShowError('Info','Data saved successfully')", False)
                LoadMasterData()
                LoadRepeater()
                btnPrint.Disabled = False
            ElseIf LabResult.ReturnStatus = "C" Then
                _genFn.RunScript(Me, "ShowError('Warning','Cannot save the result, " & HttpUtility.JavaScriptStringEncode(LabResult.ReturnRemark) & " is already verified ');", True)
            Else
                _genFn.RunScript(Me, "ShowError('Warning','There is an error')", False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Requires both the hidden code and the visible text for the technician and the specimen. A
    ''' name typed without its code fails, and the failing field gets the focus.
    ''' </summary>
    Private Function ValidatePage() As Boolean

        If HidDoneby.Value = "" Or txtDoneBy.Value.Trim() = "" Then
            _genFn.RunScript(Me, "ShowError('Warning','Please select a valid technician')", False)
            txtDoneBy.Focus()
            Return False
        End If
        If hidSpecimenCode.Value.Trim().Length <= 0 Or txtSpecimen.Value.Trim().Length <= 0 Then
            _genFn.RunScript(Me, "ShowError('Warning','Please select a valid specimen from list')", False)
            txtSpecimen.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The temporary-save button only calls the save routine, which does its own validation and
    ''' shows its own messages.
    ''' </summary>
    Protected Sub btnTempSave_Click(sender As Object, e As EventArgs) Handles btnTempSave.ServerClick
        SaveMicroscopyResultEntry()

    End Sub
    ''' <summary>
    ''' Loads an existing microscopy record, if any, into the form. It overwrites the date defaults,
    ''' blanks the dates that are null, and resolves the specimen and technician names by filtering
    ''' the full lists on the stored codes. It then refreshes the rights and decides whether Print
    ''' is enabled.
    ''' </summary>
    Private Sub LoadMasterData()
        Dim adt As DataTable = New LabResultBLL().GetMicroscopyMaster(HidBmcSlno.Value, HidBmcCnt.Value, HidPD_CODE.Value, "N"c)
        If Not IsNothing(adt) Then
            If adt.Rows.Count > 0 Then
                txtLabNo.Value = IIf(Not IsDBNull(adt.Rows(0)("mrc_labno")), adt.Rows(0)("mrc_labno"), "")
                txtReport1.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_PRELIMINARY")), adt.Rows(0)("MRC_PRELIMINARY"), "")
                txtProDiagno.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_DIAGNOSIS")), adt.Rows(0)("MRC_DIAGNOSIS"), "")

                If Not IsDBNull(adt.Rows(0)("PRELIMINARY_DATE")) Then
                    ' The collection-date box is filled from PRELIMINARY_DATE and the
                    ' received-date box from MRD_COLLDATE, in their respective formats.
                    txtDateCollection.Value = _genFn.GetDateString(CDate(adt.Rows(0)("PRELIMINARY_DATE")), "dd/MM/yyyy hh:mm:ss tt")
                Else
                    txtDateCollection.Value = ""
                End If

                If Not IsDBNull(adt.Rows(0)("MRD_COLLDATE")) Then
                    txtDateReceived.Value = _genFn.GetDateString(CDate(adt.Rows(0)("MRD_COLLDATE")), "dd/MM/yyyy")
                Else
                    txtDateReceived.Value = ""
                End If
                txtClinData.Value = IIf(Not IsDBNull(adt.Rows(0)("CLINICAL_DETL")), adt.Rows(0)("CLINICAL_DETL"), "")
                txtReport2.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_REPORT")), adt.Rows(0)("MRC_REPORT"), "")
                txtOpinion.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_OPINION")), adt.Rows(0)("MRC_OPINION"), "")

                txtSite.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_SITE")), adt.Rows(0)("MRC_SITE"), "")
                hidSpecimenCode.Value = IIf(Not IsDBNull(adt.Rows(0)("SM_CODE")), adt.Rows(0)("SM_CODE"), "")

                HidDoneby.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_DONE")), adt.Rows(0)("MRC_DONE"), "")

                ' A non-blank MRC_SLNO marks the record as existing. SaveMicroscopyResultEntry
                ' then uses Edit mode, and Print stays enabled for non-hidden results.
                hidMicroSlno.Value = IIf(Not IsDBNull(adt.Rows(0)("MRC_SLNO")), adt.Rows(0)("MRC_SLNO"), "")
                If hidSpecimenCode.Value <> "" Then
                    Dim ObjSpecimenDT As DataTable = (New LabResultBLL()).GetSpecimens("")
                    If ObjSpecimenDT.Rows.Count > 0 Then
                        ' The specimen name is found by filtering the full specimen list on the
                        ' stored code. When the code is not found, the text box keeps its previous
                        ' value.
                        Dim SpecimenName As DataRow() = ObjSpecimenDT.Select("[SM_CODE]='" & hidSpecimenCode.Value.Trim & "'")
                        If Not IsNothing(SpecimenName) AndAlso SpecimenName.Count > 0 Then
                            txtSpecimen.Value = SpecimenName(0)("SMC_DESC").ToString()
                        End If
                    End If
                End If
                If HidDoneby.Value <> "" Then
                    Dim ObjTechDT As DataTable = (New LabResultBLL()).GetLabTechnician("", "")
                    If ObjTechDT.Rows.Count > 0 Then
                        Dim TechnicianName As DataRow() = ObjTechDT.Select("[LT_CODE]='" & HidDoneby.Value.Trim & "'")
                        If Not IsNothing(TechnicianName) AndAlso TechnicianName.Count > 0 Then
                            txtDoneBy.Value = TechnicianName(0)("LTC_DESC").ToString()
                        End If
                    End If
                End If
                ' A stored hide flag overrides the VIP-based default from LoadLabResult in both
                ' directions. A null flag leaves the earlier state.
                If Not IsDBNull(adt.Rows(0)("TSC_RESULTHIDE")) Then
                    If adt.Rows(0)("TSC_RESULTHIDE") = "Y" Then
                        ChkHideresult.Checked = True
                    Else
                        ChkHideresult.Checked = False
                    End If
                End If
                If Not IsDBNull(adt.Rows(0)("TSC_CHECKED")) Then
                    ' "Y" leaves the provisional checkbox as LoadLabResult set it. Only "P" ticks
                    ' it, and any other non-null value clears it.
                    If adt.Rows(0)("TSC_CHECKED") = "Y" Then

                    ElseIf adt.Rows(0)("TSC_CHECKED") = "P" Then
                        chkproresult.Checked = True

                    Else
                        chkproresult.Checked = False
                    End If
                End If
            End If
        End If
        ' Refreshes the rights in ViewState and the section visibility, which matters when this
        ' runs after a save.
        LoadRights()
        btnPrint.Disabled = False
        ' For a hidden result, Print is enabled only with ALLOW_TO_VIEW_HIDDEN_RESU. For a visible
        ' result, Print is enabled only once a saved record exists, that is, when hidMicroSlno is
        ' non-blank.
        If ChkHideresult.Checked = True Then
            If Not DirectCast(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count() > 0 Then
                btnPrint.Disabled = True
            End If
        Else
            If Len(Trim(hidMicroSlno.Value)) <= 0 Then
                btnPrint.Disabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Collects the entry-completed results of report type 'C' for this bill, count and sub-code.
    ''' It skips blocked rows and drops hidden rows unless the user has the hidden-result right. The
    ''' rest go into Session("PrintData") before ResultPrintPreview.aspx is opened through
    ''' PrintPreview.
    ''' </summary>
    Protected Sub btnPrint_ServerClick(sender As Object, e As EventArgs) Handles btnPrint.ServerClick
        Try

            Dim dtSlip As New DataTable
            Dim resultBLL As New LabResultBLL
            Dim FnName As String

            ' The sub-code and the count from the query string have single quotes doubled before
            ' they are placed into the filter text passed to GetResultVerification.
            Dim ResultTbl As DataTable = resultBLL.GetResultVerification(" ", HttpContext.Current.Session("lbCode"), " and TESTRESULT.PDC_TESTREPTYPE in ('C') and testresult.TSC_PDCODESUB='" & Replace(HidPD_CODE.Value.Trim, "'", "''") & "'  and testresult.BMC_CNT='" & Replace(Request("bmcCnt"), "'", "''") & "'", HttpContext.Current.Session("HoCode"), Request("BmcSlno"), "", False, False, False, "")

            If ResultTbl.Rows.Count > 0 Then
                Dim cnt As Integer = DirectCast(ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count()

                dtSlip.Columns.Add("BmcSlno")
                dtSlip.Columns.Add("BmcCnt")
                dtSlip.Columns.Add("BmNo")
                dtSlip.Columns.Add("PdCode")
                dtSlip.Columns.Add("PdSubCode")
                dtSlip.Columns.Add("REPTYPE")
                dtSlip.Columns.Add("PGCODE")
                dtSlip.Columns.Add("SMC_SLNO")
                For Each dtRow As DataRow In ResultTbl.Rows

                    Dim drSlip As DataRow
                    drSlip = dtSlip.NewRow
                    ' A tsc_printed value of "B" marks a blocked result, which is never printed
                    ' whatever the user's rights.
                    If Not dtRow("tsc_printed") = "B" Then 'avoid blocked results
                        If dtRow("tsc_resulthide") = "Y" Then 'check the result hide status
                            If cnt > 0 Then 'check the user rights for printing hidden results
                                drSlip("BmcSlno") = dtRow("BMC_SLNO")
                                drSlip("BmcCnt") = dtRow("BMC_CNT")
                                drSlip("BmNo") = dtRow("bm_no")
                                drSlip("PdCode") = dtRow("PD_CODE")
                                drSlip("PdSubCode") = dtRow("TSC_PDCODESUB")
                                drSlip("REPTYPE") = dtRow("PDC_REPTYPE")
                                drSlip("PGCODE") = dtRow("pg_code")
                                drSlip("SMC_SLNO") = dtRow("SMC_SLNO")

                                dtSlip.Rows.Add(drSlip)
                            End If
                        Else
                            drSlip("BmcSlno") = dtRow("BMC_SLNO")
                            drSlip("BmcCnt") = dtRow("BMC_CNT")
                            drSlip("BmNo") = dtRow("bm_no")
                            drSlip("PdCode") = dtRow("PD_CODE")
                            drSlip("PdSubCode") = dtRow("TSC_PDCODESUB")
                            drSlip("REPTYPE") = dtRow("PDC_REPTYPE")
                            drSlip("PGCODE") = dtRow("pg_code")
                            drSlip("SMC_SLNO") = dtRow("SMC_SLNO")

                            dtSlip.Rows.Add(drSlip)
                        End If
                    End If
                Next

                FnName = "ResultPrintPreview.aspx?Page=ResultPrint"
                Session("PrintData") = dtSlip

                ' An empty slip after a non-empty query means every row was blocked or hidden from
                ' this user, so the permission message is shown instead of the preview.
                If dtSlip.Rows.Count > 0 Then
                    _genFn.RunScript(Me, "PrintPreview('" & FnName & "');", True)
                Else
                    _genFn.RunScript(Me, "ShowError('Warning','Sorry you have no permission to view hidden or blocked results ');", True)
                    Exit Sub
                End If

            Else
                _genFn.RunScript(Me, "ShowError('Warning','No entry completed results found ');", True)
                Exit Sub
            End If
        Catch Ex As Exception

            _genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , " + "Exception: " + Ex.Message + " " + "Exception Path : " & HttpContext.Current.Request.RawUrl, Ex, "", "")
            _genFn.RunScript(Me, "ShowError('Warning','Something wrong happens');", True)

        End Try
    End Sub
    ''' <summary>
    ''' Previews earlier results for the whole bill from GetSelectedResultForTempPrint, with the
    ''' same blocked and hidden filtering as print. The rights are fetched fresh here instead of
    ''' read from ViewState. The preview URL adds PrintStat=N and Mode=P.
    ''' </summary>
    Protected Sub btnViewpreResult_ServerClick(sender As Object, e As EventArgs) Handles btnViewpreResult.ServerClick
        Try
            Dim BmcSlno As String = Request("BmcSlno")

            Dim Dt As DataTable
            Dim MenuBll As MenuBLL = New MenuBLL()
            Dt = MenuBll.GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "LR", "S", "")

            Dim cnt As Integer = Dt.Select("CMENU_UNIQUEID='ALLOW_TO_VIEW_HIDDEN_RESU'").Count()
            Dim dtSlip As New DataTable
            dtSlip.Columns.Add("BmcSlno")
            dtSlip.Columns.Add("BmcCnt")
            dtSlip.Columns.Add("BmNo")
            dtSlip.Columns.Add("PdCode")
            dtSlip.Columns.Add("PdSubCode")
            dtSlip.Columns.Add("REPTYPE")
            dtSlip.Columns.Add("PGCODE")
            dtSlip.Columns.Add("SMC_SLNO")

            Dim Reptb As DataTable = New LabResultBLL().GetSelectedResultForTempPrint(BmcSlno)

            ' Rows are typed as Object, so the column lookups below are late-bound. The hide flag
            ' is read from tsc_resulthideParam and the report type from PDC_TESTREPTYPE.
            For Each dtRow As Object In Reptb.Rows

                Dim drSlip As DataRow
                drSlip = dtSlip.NewRow

                If Not dtRow("tsc_printed") = "B" Then
                    If dtRow("tsc_resulthideParam") = "Y" Then
                        If cnt > 0 Then
                            drSlip("BmcSlno") = dtRow("BMC_SLNO")
                            drSlip("BmcCnt") = dtRow("BMC_CNT")
                            drSlip("BmNo") = dtRow("BM_NO")
                            drSlip("PdCode") = dtRow("pd_code")
                            drSlip("PdSubCode") = dtRow("TSC_PDCODESUB")
                            drSlip("REPTYPE") = dtRow("PDC_TESTREPTYPE")
                            drSlip("PGCODE") = dtRow("PG_CODE")
                            drSlip("SMC_SLNO") = dtRow("SMC_SLNO")
                            dtSlip.Rows.Add(drSlip)
                        End If
                    Else
                        drSlip("BmcSlno") = dtRow("BMC_SLNO")
                        drSlip("BmcCnt") = dtRow("BMC_CNT")
                        drSlip("BmNo") = dtRow("BM_NO")
                        drSlip("PdCode") = dtRow("pd_code")
                        drSlip("PdSubCode") = dtRow("TSC_PDCODESUB")
                        drSlip("REPTYPE") = dtRow("PDC_TESTREPTYPE")
                        drSlip("PGCODE") = dtRow("PG_CODE")
                        drSlip("SMC_SLNO") = dtRow("SMC_SLNO")
                        dtSlip.Rows.Add(drSlip)
                    End If
                End If
            Next
            ' Session("PrintData") is replaced only when at least one row passes the filters.
            ' Otherwise the earlier value is left and a message is shown.
            If dtSlip.Rows.Count > 0 Then
                Dim reportType As String = "P"
                Dim FnName As String = "ResultPrintPreview.aspx?Page=ResultPreview"
                FnName += "&PrintStat=N" + "&Mode=" + reportType
                Session("PrintData") = dtSlip
                _genFn.RunScript(Me, "PrintPreview('" & FnName & "');", False)
            Else
                _genFn.RunScript(Me, "ShowError('Warning','No result found ');", False)
                Exit Sub
            End If
        Catch Ex As Exception
            _genFn.RunScript(Me, "ShowError('Warning','Failed to load previous result ');", False)
            _genFn.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , " + "Exception: " + Ex.Message + " " + "Exception Path : " & HttpContext.Current.Request.RawUrl, Ex, "", "")
        End Try
    End Sub


End Class
