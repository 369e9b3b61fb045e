Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' This is the page class for ResultEntrySerology.aspx. It builds the control tree from markup
    ''' and resource chunks, and assigns each named control to the matching field that the
    ''' code-behind base class reads.
    ''' </summary>
    Public Class labresult_resultentryserology_aspx
        Inherits Global.LabResult_ResultEntrySerology
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' These are shared across all instances of the page for the life of the application
        ''' domain, so they are filled once, not on every request.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the object that ReadStringResource returns. FrameworkInitialize hands it to
        ''' SetStringResourcePointer, and every CreateResourceBasedLiteralControl(offset, length,
        ''' True) call in the build methods copies its markup from it. The field is Shared, so one
        ''' stored object serves the page instances of every request in the application domain.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the two virtual paths listed in the constructor. Each call to
        ''' FrameworkInitialize passes this same stored object to AddWrappedFileDependencies, so no
        ''' page instance rebuilds the path list itself.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' A page instance is constructed for each request. Only the first instances, those that
        ''' find __initialized still False, fill the shared fields. Every later instance only sets
        ''' its virtual path.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            ' The code-behind base constructor runs before anything here. The control fields such
            ' as txtLabNo or RptItemDetails stay Nothing until FrameworkInitialize builds the
            ' tree, so no constructor code can use them yet.
            MyBase.New()
            ' Relative URLs on controls whose TemplateControl is this page resolve from
            ' ~/LabResult/. For example, "../Img/Edit.png" becomes ~/Img/Edit.png.
            Me.AppRelativeVirtualPath = "~/LabResult/ResultEntrySerology.aspx"
            ' No lock is taken around this check, so concurrent first requests may each run the
            ' block before the flag is set.
            If Not __initialized Then
                ' ReadStringResource is called through this instance, but its result goes into the
                ' shared field. Later page instances reuse the stored object and do not read the
                ' resource again.
                __stringResource = Me.ReadStringResource()
                ' VB arrays are declared by upper bound, so (1) gives two slots for the two paths
                ' below.
                Dim dependencies(1) As String
                ' This is the same app-relative path that is assigned to AppRelativeVirtualPath
                ' above.
                dependencies(0) = "~/LabResult/ResultEntrySerology.aspx"
                ' The second dependency is the code-behind source that sits next to the markup
                ' file, given in the same ~/ app-relative form.
                dependencies(1) = "~/LabResult/ResultEntrySerology.aspx.vb"
                ' GetWrappedFileDependencies converts the plain string array into the object that
                ' AddWrappedFileDependencies accepts. The converted form is what gets stored, so
                ' the conversion happens once and not on every request.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set only after both shared fields have been assigned.
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False means handlers such as Page_Load are not wired up by name. Page events
        ''' in the code-behind only run if they are hooked with Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' The property is a ReadOnly override that returns a constant, so nothing set per
                ' request can switch name-based event wiring back on for this page.
                Return False
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' Only the ID is set. Every other ScriptManager property keeps its default, including
            ' partial rendering, which the async postbacks of updMessage and updAntiBiotics rely
            ' on.
            Dim ctrl As ScriptManager = New ScriptManager()
            ' The field is assigned before the control is returned, so the code-behind can reach
            ' ScriptManager1 as soon as the tree is built.
            Me.ScriptManager1 = ctrl
            ' The string "ScriptManager1" is the ID that FindControl or any other lookup by ID has
            ' to use. The ScriptManager1 field in the code-behind refers to the same object.
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            ' The UpdateProgress creates the container and passes it in here. The only thing added
            ' is one literal, which holds the loading div and its text. Nothing inside it has an
            ' ID, so the code-behind cannot reach or change the message through a field.
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' This text is shown only while an async postback from an UpdatePanel is in progress.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"">" & vbCrLf & "                    Processing.. Please Wait...</div>" & vbCrLf & "            "))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            ' No AssociatedUpdatePanelID is set, so this UpdateProgress responds to an async
            ' postback from any UpdatePanel on the page. Here that means updMessage and the nested
            ' updAntiBiotics.
            Dim ctrl As UpdateProgress = New UpdateProgress()
            ' The field is typed as UpdateProgress even though its ID starts with "div".
            ' Code-behind that toggles it works with UpdateProgress members such as Visible or
            ' DisplayAfter.
            Me.divLoadMessage = ctrl
            ' The template is held as a delegate and only runs when the UpdateProgress
            ' instantiates it.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
            ctrl.ID = "divLoadMessage"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivPtId() As HtmlGenericControl
            ' This div holds only a whitespace literal. Any patient value shown in it has to be
            ' written at run time through the DivPtId field. Setting InnerText or InnerHtml on an
            ' HtmlGenericControl replaces this literal child rather than appending to it.
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.DivPtId = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivPtId"
            ' SetAttribute through IAttributeAccessor writes into the control's Attributes
            ' collection. The class therefore renders as a plain HTML attribute, and a later
            ' Attributes("class") assignment in the code-behind replaces this value instead of
            ' adding to it.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivPtName() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' This follows the same pattern as DivPtId: an empty div with the bedshift_popup_txt2
            ' class. Its content is whatever the code-behind writes into DivPtName.
            Me.DivPtName = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivPtName"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivPtAge() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivPtAge is the value div placed after the inline "Gender/Age" caption in
            ' __BuildControl__control3.
            Me.DivPtAge = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivPtAge"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivPtype() As HtmlGenericControl
            ' Unlike the other patient header divs, this one is given no class attribute, so it
            ' renders without the bedshift_popup_txt2 styling. In the tree it sits directly after
            ' DivPtAge in the same cell.
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.DivPtype = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivPtype"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivBillNo() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivBillNo renders in the cell that the resource chunk starting at 2666 opens, right
            ' before the cell that holds DvSample.
            Me.DivBillNo = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivBillNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivSample() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivSample is created by DvSample's builder and added as DvSample's child. It
            ' therefore sits inside DvSample in the tree, not directly under the panel content.
            Me.DivSample = ctrl
            ctrl.ID = "DivSample"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDvSample() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DvSample wraps a fixed "Sample #" caption together with the DivSample value div.
            ' Setting DvSample.Visible to False hides both the caption and the value. Setting it
            ' on DivSample alone hides only the value.
            Me.DvSample = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DvSample"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                    Sample #</div>" & vbCrLf & "                                "))
            ' The child builder runs here, in the middle of building DvSample. That means the
            ' DivSample field is assigned before DvSample is returned, and both fields are set
            ' once the panel template has run.
            parser.AddParsedSubObject(Me.__BuildControlDivSample())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                     "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidSex() As HtmlInputHidden
            ' Like the other hidden fields on the page, this one sits inside updMessage. Its value
            ' posts back with both full and async postbacks, and a value set on the server reaches
            ' the browser again when the panel re-renders.
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidSex = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidSex"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidDayAge() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidDayAge = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDayAge"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidMothAge() As HtmlInputHidden
            ' hidDayAge, hidMothAge and hidYearAge are three separate hidden strings. Nothing on
            ' this page combines them, validates them or converts them to numbers, so any code
            ' that reads them has to parse each value itself.
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidMothAge = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidMothAge"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidYearAge() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidYearAge = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidYearAge"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivDoctor() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivDoctor is the value div under the inline "Doctor" caption. DivpatType is added
            ' right after it, outside that caption's cell markup, in the literal sequence of
            ' __BuildControl__control3.
            Me.DivDoctor = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivpatType() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.DivpatType = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivpatType"
            ' The margin is written as a raw style attribute. Entries added later through
            ' ctrl.Style in the code-behind go into the same style attribute, because Style reads
            ' and writes the Attributes collection.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 6px;")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivHospitalClinic() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivHospitalClinic comes directly after the resource chunk that runs from 2946 for
            ' 284 characters, which ends at offset 3230.
            Me.DivHospitalClinic = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivHospitalClinic"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivBillDate() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivBillDate sits under the inline "Bill Date" caption, in the cell just before the
            ' one that holds DivworkList.
            Me.DivBillDate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivBillDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivWorkListNo() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' divWorkListNo is added as a child of DivworkList, after that block's fixed "WorkList
            ' #" caption. Hiding DivworkList removes the caption and the number together.
            Me.divWorkListNo = ctrl
            ctrl.ID = "divWorkListNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivworkList() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.DivworkList = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivworkList"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            ' The caption is a plain literal with no ID, so only the value in divWorkListNo can be
            ' changed from the code-behind.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                               <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                    WorkList #</div>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControldivWorkListNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivSampleTime() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivSampleTime is the value part of the DivElapse block and is added inside it under
            ' the "Elapse Time" caption.
            Me.DivSampleTime = ctrl
            ctrl.ID = "DivSampleTime"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivElapse() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            ' DivElapse opens the second header row. The literal just before it in
            ' __BuildControl__control3 closes the first row and opens a new tr and td.
            Me.DivElapse = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivElapse"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                        Elapse Time</div>" & vbCrLf & "                                    "))
            parser.AddParsedSubObject(Me.__BuildControlDivSampleTime())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHidBmcCnt() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' HidBmcCnt, HidBmcSlno, hidRPC_SLNO and HidPD_CODE are added one after another
            ' between the chunks at 3230 and 3540. Only line-break literals separate them, so they
            ' render side by side and produce no visible output.
            Me.HidBmcCnt = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "HidBmcCnt"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHidBmcSlno() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.HidBmcSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "HidBmcSlno"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidRPC_SLNO() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidRPC_SLNO = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidRPC_SLNO"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHidPD_CODE() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.HidPD_CODE = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "HidPD_CODE"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblProcedure() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("label")
            ' The tag name "label" makes this an HtmlGenericControl that renders as a label
            ' element. Text set through InnerText appears inside that element. No for attribute is
            ' set, so the label is not tied to any input.
            Me.lblProcedure = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "lblProcedure"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtLabNo() As HtmlInputText
            ' The lab number is the first control reached by Tab, with tabindex 1. Its posted
            ' Value is read back into the txtLabNo field on each postback.
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtLabNo = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtLabNo"
            ' Lab number entry is capped at 10 characters by the browser.
            ctrl.MaxLength = 10
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtLabNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 50%;")
            ' The tab order runs as follows: 1 for the lab number, 2 and 3 for the two dates, 4
            ' for the specimen, 5 for the site, 6 to 10 for the five text areas, 11 to 15 for the
            ' antibiotic footer, 16 for Done By, and 19 to 21 for Save, Print and Close.
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
            ' autocomplete off stops the browser from offering earlier typed values in this box.
            ' Most other text inputs on the page repeat the same attribute.
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtDateReceived() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtDateReceived = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtDateReceived"
            ' A readonly input is still submitted with the form, so the date posts back even
            ' though it cannot be typed into.
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:50%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDateReceived"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtDateCollection() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtDateCollection = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtDateCollection"
            ' Both date inputs are readonly, so their values come only from the server or from
            ' client script. On postback, Value holds whatever the browser submitted for them.
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:50%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDateCollection"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "3")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtSpecimen() As HtmlInputText
            ' The visible specimen text and hidSpecimenCode are separate inputs. Typing in
            ' txtSpecimen does not change the code, so the two values can differ unless client
            ' script keeps them in step.
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtSpecimen = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtSpecimen"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "4")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:50%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtSpecimen"
            ' Specimen and Done By are the only inputs given the Mandatory class.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidSpecimenCode() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidSpecimenCode = ctrl
            ctrl.TemplateControl = Me
            ' Name and ID match, so this value is posted under the same key the server control
            ' reads it back from.
            ctrl.Name = "hidSpecimenCode"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidSpecimenCode"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtSite() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtSite = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtSite"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "5")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:50%;")
            ' Setting MaxLength renders a maxlength attribute of 50 on the input. The limit is
            ' enforced by the browser as the user types.
            ctrl.MaxLength = 50
            ctrl.ID = "txtSite"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtClinData() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            Me.txtClinData = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtClinData"
            ctrl.ID = "txtClinData"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "6")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ' Cols sets the text area's width in characters. The inline width of 70% set below
            ' takes precedence in the browser, so the rendered width follows the container, not
            ' the 200 columns.
            ctrl.Cols = 200
            ctrl.Rows = 2
            ' The maxlength limits are applied by the browser: 2495 characters for clinical data
            ' and diagnosis, and 1995 for the reports and opinion. Posted text can still be longer.
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "2495")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 70%; ")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtProDiagno() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            Me.txtProDiagno = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtProDiagno"
            ' Diagnosis shares clinical data's 2495 limit. Both are plain attributes, and a later
            ' Attributes("maxlength") assignment replaces them.
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "2495")
            ctrl.ID = "txtProDiagno"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "7")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Cols = 200
            ctrl.Rows = 2
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 70%;")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtReport1() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            Me.txtReport1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtReport1"
            ' Report 1, Report 2 and Opinion all use the same 1995 attribute value, each written
            ' separately. Changing the limit means editing each builder.
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "1995")
            ctrl.ID = "txtReport1"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "8")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Cols = 200
            ctrl.Rows = 2
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 70%;")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtReport2() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            Me.txtReport2 = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtReport2"
            ctrl.ID = "txtReport2"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "1995")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "9")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Cols = 200
            ctrl.Rows = 2
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 70%; ")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtOpinion() As HtmlTextArea
            Dim ctrl As HtmlTextArea = New HtmlTextArea()
            Me.txtOpinion = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtOpinion"
            ctrl.ID = "txtOpinion"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "1995")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "10")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Cols = 200
            ctrl.Rows = 2
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 70%; ")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtDoneBy() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtDoneBy = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "txtDoneBy"
            ' A disabled input is not submitted with the form, so its value does not reach the
            ' server on postback. HidDoneby, added beside it, is a hidden field that does post.
            ctrl.Disabled = True
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDoneBy"
            ' The Mandatory class is set here as well as on txtSpecimen. A CSS rule or script
            ' selector on Mandatory matches both inputs.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "16")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 68%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlHidDoneby() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' Code that sets the Done By name has to update both controls: txtDoneBy for what is
            ' shown and HidDoneby.Value for what posts back. Nothing here links the two.
            Me.HidDoneby = ctrl
            ctrl.TemplateControl = Me
            ctrl.Name = "HidDoneby"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "HidDoneby"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Control)
            ' The header template's only child is the first chunk of the string resource. Its
            ' markup has no IDs the code-behind can reach, and it is instantiated once per
            ' DataBind.
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' This is the first 1538 characters of the string resource, used as the repeater
            ' header markup.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1538, True))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As DataBoundLiteralControl
            ' This holds two static strings and one bound slot, rendered as static 0, bound 0,
            ' static 1. For a row named "X" it renders the opening tr and td, then "X", then
            ' whitespace.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            <tr>" & vbCrLf & "                                                <td  style=""text-align:left;"">" & vbCrLf & "                                                    ")
            ctrl.SetStaticString(1, vbCrLf & "                                                    ")
            ' The text is filled in only when the repeater is data bound. On postbacks that do not
            ' rebind, the bound string comes back from view state.
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control7
            Return ctrl
        End Function

        ''' <summary>
        ''' The DataBinding delegate points at this method, so it has to stay Public. It runs once
        ''' per row when RptItemDetails.DataBind creates items, after the RepeaterItem's DataItem
        ''' has been set.
        ''' </summary>
        Public Sub __DataBind__control7(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' For a control in an item template, BindingContainer is the RepeaterItem.
            ' DataItem("AntbioticsName") is a late-bound default-property call, so it works for a
            ' DataRowView or any object with a string-keyed default member. An item without that
            ' member throws while the rows are being bound.
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The bound rows must expose a field spelled exactly "AntbioticsName".
            ' Convert.ToString turns a DBNull value into an empty string rather than throwing.
            target.SetDataBoundString(0, Global.System.Convert.ToString(container.DataItem("AntbioticsName"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' Row controls are not assigned to page fields, because each row gets its own copy.
            ' The code-behind has to reach them per row, for example with
            ' e.Item.FindControl("hidantibioticsnames") in ItemCommand or by looping over
            ' RptItemDetails.Items.
            ctrl.TemplateControl = Me
            ' Every row reuses this ID. RepeaterItem is a naming container, so the rendered IDs
            ' still differ per row. The footer's matching field is hidantbioticscode, which is
            ' spelled differently, so lookups must use each name as written.
            ctrl.ID = "hidantibioticsnames"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control8
            Return ctrl
        End Function

        Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The name is kept in a hidden field as well as shown as text because the literal text
            ' is not posted back, while the hidden value is.
            target.Value = Global.System.Convert.ToString(container.DataItem("AntbioticsName"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' The code field is filled from the AntbioticsCode column, not from the name column.
            ' Each row therefore posts both the displayed name and its code.
            ctrl.ID = "hidantibioticscodes"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control9
            Return ctrl
        End Function

        Public Sub __DataBinding__control9(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(container.DataItem("AntbioticsCode"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As DataBoundLiteralControl
            ' This literal closes the name cell and opens the dose cell. The bound slot in between
            ' receives the Doze text for the row.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                </td>" & vbCrLf & "                                                  <td  style=""text-align:left;"">" & vbCrLf & "                                                    ")
            ctrl.SetStaticString(1, vbCrLf & "                                                    ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control10
            Return ctrl
        End Function

        Public Sub __DataBind__control10(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The dose column is read from a field named "Doze", and so is its hidden copy, hiddoze.
            target.SetDataBoundString(0, Global.System.Convert.ToString(container.DataItem("Doze"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HtmlInputHidden
            ' hiddoze carries the same Doze value that the literal shows, so the dose can be read
            ' from the posted form. The literal text alone is not posted.
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hiddoze"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control11
            Return ctrl
        End Function

        Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(container.DataItem("Doze"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As DataBoundLiteralControl
            ' This literal closes the dose cell and opens the duration cell. Its bound slot shows
            ' the Duration value for the row.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                </td>" & vbCrLf & "                                                  <td  style=""text-align:left;"">" & vbCrLf & "                                                    ")
            ctrl.SetStaticString(1, vbCrLf & "                                                    ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control12
            Return ctrl
        End Function

        Public Sub __DataBind__control12(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The Duration text and the hidduration value below are bound from the same column. If
            ' they are ever changed, both have to be changed together.
            target.SetDataBoundString(0, Global.System.Convert.ToString(container.DataItem("Duration"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidduration"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control13
            Return ctrl
        End Function

        Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(container.DataItem("Duration"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidItemSlno"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control14
            Return ctrl
        End Function

        Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Row numbers are 1-based: the first row gets 1. Edit and Delete carry the same number
            ' in CommandArgument, so code that indexes a zero-based list with it has to subtract
            ' one.
            target.Value = Global.System.Convert.ToString(container.ItemIndex + 1, Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' Saved and Removed post back as strings. If the column holds Booleans,
            ' Convert.ToString gives "True" or "False", so code that reads hidSaved.Value has to
            ' compare strings.
            ctrl.ID = "hidSaved"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control15
            Return ctrl
        End Function

        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The Saved and Removed flags below travel with each row as hidden values, so they
            ' post back with the form.
            target.Value = Global.System.Convert.ToString(container.DataItem("Saved"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' The repeater renders a row for every item in its data source, whatever Removed
            ' holds. This template does not check the flag, so the row stays on screen until the
            ' data is rebound without it.
            ctrl.ID = "hidRemoved"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control16
            Return ctrl
        End Function

        Public Sub __DataBinding__control16(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(container.DataItem("Removed"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As ImageButton
            Dim ctrl As ImageButton = New ImageButton()
            ctrl.TemplateControl = Me
            ' The theme skin is applied before the properties below are set, so these explicit
            ' values override it.
            ctrl.ApplyStyleSheetSkin(Me)
            ' ImageUrl is relative to the page's directory, as TemplateControl is set to the page
            ' above. The Delete, Add and Clear images follow the same ../Img pattern.
            ctrl.ImageUrl = "../Img/Edit.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer;" & vbCrLf & "                                                        margin-top: 0px;")
            ' ImageButtons inside a Repeater bubble their command to the repeater's ItemCommand
            ' event. The handler tells the actions apart by these names: EditItem here, DeleteItem
            ' on imgDelete, and AddRow and ClearItem in the footer.
            ctrl.CommandName = "EditItem"
            ' CssClass renders as two class names, NewButton and Edit. A selector on either one
            ' matches the Edit button in every row.
            ctrl.CssClass = "NewButton Edit"
            ctrl.ID = "imgEdit"
            ctrl.ToolTip = "Edit Item"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control17
            Return ctrl
        End Function

        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The argument is the same 1-based row number as hidItemSlno, so the command handler
            ' and any client code reading hidItemSlno see matching numbers.
            target.CommandArgument = Global.System.Convert.ToString(container.ItemIndex + 1, Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As ImageButton
            ' An ImageButton submits the form. Inside updAntiBiotics the click posts back
            ' asynchronously, and RptItemDetails raises ItemCommand with CommandName "DeleteItem"
            ' and this row's CommandArgument.
            Dim ctrl As ImageButton = New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "../Img/Clear.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; cursor: pointer;" & vbCrLf & "                                                        margin-top: 0px;")
            ctrl.CommandName = "DeleteItem"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "imgDelete"
            ctrl.ToolTip = "Delete Item"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control18
            Return ctrl
        End Function

        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As Global.System.EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The number comes from ItemIndex when the rows are bound. If rows are dropped without
            ' a rebind, the remaining rows keep their old numbers until the next DataBind.
            target.CommandArgument = Global.System.Convert.ToString(container.ItemIndex + 1, Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As Control)
            ' Control order inside a row sets the cell layout. Cell one holds the name and the two
            ' hidden name and code fields. Cell two holds the dose, cell three the duration, cell
            ' four the row number, Saved, Removed and Edit, and cell five Delete.
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' control7 opens the row and the first cell, and control8 follows it, so the hidden
            ' name field renders right after the name text inside that same cell.
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            parser.AddParsedSubObject(Me.__BuildControl__control10())
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            parser.AddParsedSubObject(Me.__BuildControl__control13())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                  <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control14())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            ' hidSaved and hidRemoved sit in the fourth cell, between the row number field and the
            ' Edit button, so they post with that row's other values.
            parser.AddParsedSubObject(Me.__BuildControl__control15())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control16())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control17())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                    <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control18())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        "))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            ' The footer exists once per DataBind, so its inputs hold one set of entry values.
            ' They are not repeated per row the way the item template controls are.
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ' The footer inputs are not data bound and carry no CommandArgument. A new antibiotic
            ' is typed here and submitted with the AddRow command.
            ctrl.ID = "txtantbioticsname"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "FooterAnti")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "11")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' hidantbioticscode has no DataBinding handler, so it renders empty unless server or
            ' client code gives it a value. Whatever value it holds at submit time posts with the
            ' form.
            ctrl.ID = "hidantbioticscode"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputText
            ' Footer controls have no page fields either. Code can reach them through the footer
            ' RepeaterItem, which is the item raising AddRow, for example with
            ' e.Item.FindControl("txtdoze").
            Dim ctrl As HtmlInputText = New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtdoze"
            ' Dose and duration are each capped at 20 characters by the browser.
            ctrl.MaxLength = 20
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "12")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtduration"
            ctrl.MaxLength = 20
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "13")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As ImageButton
            Dim ctrl As ImageButton = New ImageButton()
            ' Unlike Edit and Delete, Add and Clear have no DataBinding handler, so their
            ' CommandArgument stays empty. The AddRow and ClearItem handling has to read the
            ' footer inputs instead of an argument.
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "../Img/OK.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px;top:4px;")
            ' Tab indexes 11 to 15 place the footer entry row between the opinion box (10) and
            ' Done By (16).
            ctrl.TabIndex = 14
            ctrl.CommandName = "AddRow"
            ctrl.CssClass = "NewButton ok"
            ctrl.ID = "imgAdd"
            ctrl.ToolTip = "Add Item"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As ImageButton
            Dim ctrl As ImageButton = New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "../Img/Clear.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px;top:4px; cursor: pointer;")
            ' ClearItem reaches the repeater's ItemCommand in the same way as AddRow. Both come
            ' from the footer item and carry no row number.
            ctrl.CommandName = "ClearItem"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "imgclear"
            ctrl.TabIndex = 15
            ctrl.ToolTip = "Clear Item"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <tr>" & vbCrLf & "                                                    <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control20())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control21())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                 <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control22())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                               <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control23())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control24())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                 <td  style=""text-align:left;"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control25())
            ' The footer ends with the closing table tag, so the end of the table moves with this
            ' template. The repeater still renders its header and footer after a DataBind with no
            ' rows, leaving only the header markup and the entry row.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                            </table>" & vbCrLf & "                                        "))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlRptItemDetails() As Repeater
            Dim ctrl As Repeater = New Repeater()
            ' No data source is set here. Rows appear only after the code-behind assigns a source
            ' and calls DataBind, and on later postbacks that do not rebind, the repeater rebuilds
            ' its rows from view state.
            Me.RptItemDetails = ctrl
            ctrl.TemplateControl = Me
            ' The header, item and footer templates are built from separate methods. The repeater
            ' instantiates the header and footer once, and the item template once per data row.
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control5))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control6))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control19))
            ctrl.ID = "RptItemDetails"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As Control)
            ' The only control in updAntiBiotics is RptItemDetails, surrounded by whitespace
            ' literals. The panel's async re-render therefore covers exactly the repeater's
            ' header, rows and footer.
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(Me.__BuildControlRptItemDetails())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlupdAntiBiotics() As UpdatePanel
            ' No UpdateMode, triggers or ChildrenAsTriggers value is set, so the defaults apply.
            ' The Edit, Delete, Add and Clear buttons inside the panel post back asynchronously
            ' rather than as full page posts.
            Dim ctrl As UpdatePanel = New UpdatePanel()
            Me.updAntiBiotics = ctrl
            ctrl.TemplateControl = Me
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control4))
            ' The UpdatePanel renders as a div, and this style is applied to that div where the
            ' framework's UpdatePanel takes attributes (Mono's does not; the page's CSS carries it).
            TryCast(CObj(ctrl), IAttributeAccessor)?.SetAttribute("style", "overflow: auto; margin-top: 5px;")
            ctrl.ID = "updAntiBiotics"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlChkHideresult() As HtmlInputCheckBox
            ' An unchecked box sends nothing in the form, so on postback Checked reads False
            ' whenever the field is absent.
            Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
            Me.ChkHideresult = ctrl
            ctrl.TemplateControl = Me
            ' The HtmlInputCheckBox reads its Checked state from the posted form on every
            ' postback, so a value set on the server lasts only until the next submit.
            ctrl.ID = "ChkHideresult"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.Name = "ChkHideresult"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkproresult() As CheckBox
            ' This is a server CheckBox web control, not an HtmlInputCheckBox like ChkHideresult.
            ' It renders its Text beside the box and keeps Checked in view state.
            Dim ctrl As CheckBox = New CheckBox()
            Me.chkproresult = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkproresult"
            ' On a CheckBox web control, entries in Attributes render on a span wrapping the input
            ' and its label, not on the input itself.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight: bold;")
            CType(ctrl, IAttributeAccessor).SetAttribute("for", "chkproresult")
            ' A disabled checkbox is not submitted by the browser, so its checked state on
            ' postback comes from view state, not from the form.
            ctrl.Enabled = False
            ctrl.Text = "&nbspProvisional Result"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnViewpreResult() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            Me.btnViewpreResult = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ' View Previous has no tabindex, so it falls outside the numbered tab order. Like the
            ' other type "button" inputs, it does nothing on the server by itself.
            ctrl.ID = "btnViewpreResult"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;")
            ctrl.Value = "View Previous"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click here to view previous entered result in same bill")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSave() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            Me.btnSave = ctrl
            ctrl.TemplateControl = Me
            ' A type "button" input does not submit the form by itself. Save, Print, Close and
            ' View Previous only act through client script.
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnSave"
            ' The access key matches the "Alt+S" shown on the button text. Alt+P and Alt+C below
            ' work the same way for Print and Close.
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "S")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: block;width: 100px;height:30px;")
            ctrl.Value = "Save [Alt+S]"
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "19")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click here to save")
            ' The class list holds NewButton plus eventSave. Print uses eventPreview and Close
            ' uses eventNew. No onclick or server handler is set on these buttons here, so the
            ' class names are the only link they carry.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton  eventSave")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnPrint() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            Me.btnPrint = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnPrint"
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "P")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "20")
            ctrl.Value = "Print [Alt+P]"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click here to print result")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton eventPreview")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnclose() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            Me.btnclose = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnclose"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100px;height:30px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "C")
            ctrl.Value = "Close [Alt+C]"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Click Here To Close Window")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "21")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton eventNew")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnTempSave() As HtmlInputSubmit
            ' HtmlInputSubmit raises ServerClick when it causes the postback. A handler for
            ' btnTempSave has to be attached with Handles or AddHandler, because auto event wiring
            ' is off for this page.
            Dim ctrl As HtmlInputSubmit = New HtmlInputSubmit()
            Me.btnTempSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnTempSave"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            ' This is the one plain submit input in the page. Because it is hidden, it can only be
            ' triggered from script. It sits inside updMessage, so its postback runs
            ' asynchronously.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 100px;display :none ")
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnMode() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hdnMode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ' hdnMode starts with no value, so it posts an empty string until code sets it. As a
            ' server control, its Value is also restored from the posted form on each postback.
            ctrl.ID = "hdnMode"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidMicroSlno() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidMicroSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidMicroSlno"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' This chunk starts at 1538, exactly where the header template's chunk (0, 1538) ends.
            ' The page body continues through the resource in order, ending at 8296.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1538, 861, True))
            ' The value divs alternate with resource chunks. The chunk after DivPtId runs from
            ' 2399 for 267 characters and ends at 2666, which is where the chunk after DivPtype
            ' begins.
            parser.AddParsedSubObject(Me.__BuildControlDivPtId())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2399, 267, True))
            parser.AddParsedSubObject(Me.__BuildControlDivPtName())
            ' Literal text between controls is either written inline here or taken from a resource
            ' chunk, and both render the same way. The inline literals hold the short captions,
            ' such as Gender/Age, Doctor and Bill Date.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                           <td style=""width:37%;"">" & vbCrLf & "                                        <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                    Gender/Age</div>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlDivPtAge())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlDivPtype())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2666, 280, True))
            parser.AddParsedSubObject(Me.__BuildControlDivBillNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                       " & vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                             "))
            parser.AddParsedSubObject(Me.__BuildControlDvSample())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                             " & vbCrLf & "                                "))
            ' The hidden sex and age fields come after DvSample in the same cell and add no
            ' visible output to it.
            parser.AddParsedSubObject(Me.__BuildControlhidSex())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlhidDayAge())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlhidMothAge())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlhidYearAge())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                                <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                    Doctor</div>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlDivDoctor())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControlDivpatType())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2946, 284, True))
            parser.AddParsedSubObject(Me.__BuildControlDivHospitalClinic())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                                <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                    Bill Date</div>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlDivBillDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                             <td>" & vbCrLf & "                               "))
            parser.AddParsedSubObject(Me.__BuildControlDivworkList())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                              " & vbCrLf & "                        </tr>" & vbCrLf & vbCrLf & "                         <tr>" & vbCrLf & "                            <td>" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlDivElapse())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3230, 310, True))
            ' The resource chunk before this line runs from 3230 for 310 characters to 3540, where
            ' the chunk after HidPD_CODE begins.
            parser.AddParsedSubObject(Me.__BuildControlHidBmcCnt())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlHidBmcSlno())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlhidRPC_SLNO())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlHidPD_CODE())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3540, 366, True))
            parser.AddParsedSubObject(Me.__BuildControllblProcedure())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3906, 272, True))
            ' txtLabNo comes after the chunk at 3906+272=4178. The inline literals between it and
            ' txtSite carry the Date Received, Date of Collection, Specimen and Site captions.
            parser.AddParsedSubObject(Me.__BuildControltxtLabNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                <td style=""width:20%"">" & vbCrLf & "                                            Date Received" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(Me.__BuildControltxtDateReceived())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                 <td style=""width:23%"">" & vbCrLf & "                                            Date of Collection" & vbCrLf & "                                            "))
            parser.AddParsedSubObject(Me.__BuildControltxtDateCollection())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                              <td style=""width:20%"">" & vbCrLf & "                                Specimen" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControltxtSpecimen())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlhidSpecimenCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                                  <td style=""width:20%"">" & vbCrLf & "                                Site" & vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControltxtSite())
            ' This chunk runs from 4178 for 574 characters to 4752. From here on, each text area
            ' is wrapped in resource markup: 4752+341=5093, 5093+412=5505, 5505+262=5767 and
            ' 5767+540=6307.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4178, 574, True))
            parser.AddParsedSubObject(Me.__BuildControltxtClinData())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4752, 341, True))
            parser.AddParsedSubObject(Me.__BuildControltxtProDiagno())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5093, 412, True))
            parser.AddParsedSubObject(Me.__BuildControltxtReport1())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5505, 262, True))
            parser.AddParsedSubObject(Me.__BuildControltxtReport2())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5767, 540, True))
            parser.AddParsedSubObject(Me.__BuildControltxtOpinion())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6307, 646, True))
            ' The chunk before Done By, 6307+646=6953, ends where the chunk leading into
            ' updAntiBiotics starts. Done By and HidDoneby are separated only by whitespace.
            parser.AddParsedSubObject(Me.__BuildControltxtDoneBy())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            parser.AddParsedSubObject(Me.__BuildControlHidDoneby())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6953, 548, True))
            ' The antibiotics panel is nested inside updMessage, so it re-renders whenever the
            ' outer panel does.
            parser.AddParsedSubObject(Me.__BuildControlupdAntiBiotics())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7501, 472, True))
            parser.AddParsedSubObject(Me.__BuildControlChkHideresult())
            ' The label's for attribute names ChkHideresult as literal text, so it matches the
            ' checkbox only while the checkbox renders with that exact id. Renaming the control
            ' means editing this string as well.
            parser.AddParsedSubObject(New LiteralControl("&nbsp<label style=""font-weight: bold;"" for=""ChkHideresult"">Hide Result</label>" & vbCrLf & "                                <span style=""margin-left: 3%;"">" & vbCrLf & "                                    "))
            parser.AddParsedSubObject(Me.__BuildControlchkproresult())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7973, 323, True))
            parser.AddParsedSubObject(Me.__BuildControlbtnViewpreResult())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                               "))
            ' Save, Print and Close each get their own table cell through the inline literals, and
            ' View Previous sits in the cell before Save.
            parser.AddParsedSubObject(Me.__BuildControlbtnSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "     "))
            parser.AddParsedSubObject(Me.__BuildControlbtnPrint())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                                       "))
            parser.AddParsedSubObject(Me.__BuildControlbtnclose())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                " & vbCrLf & "                            "))
            ' btnTempSave comes after Close in the same cell. Because it is hidden, it takes no
            ' space in the row.
            parser.AddParsedSubObject(Me.__BuildControlbtnTempSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
            parser.AddParsedSubObject(Me.__BuildControlhdnMode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                   " & vbCrLf & "                  " & vbCrLf & "                    "))
            ' The hidden mode and serial fields sit at the end of the button row and render no
            ' visible output.
            parser.AddParsedSubObject(Me.__BuildControlhidMicroSlno())
            ' This literal closes the button row, the table and the divs opened in earlier markup,
            ' which ends the panel content.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                      </div>" & vbCrLf & "            " & vbCrLf & "            </div>" & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlupdMessage() As UpdatePanel
            Dim ctrl As UpdatePanel = New UpdatePanel()
            Me.updMessage = ctrl
            ' Almost the whole page sits inside this panel, and updAntiBiotics is nested within
            ' it. Both keep the default UpdateMode of Always, so every async postback re-renders
            ' both panels.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
            ' updMessage is given no TemplateControl or style. Its ID is the one used by any
            ' script or server lookup that targets the outer panel.
            ctrl.ID = "updMessage"
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDischargeRequest() As HtmlForm
            ' DischargeRequest is the only HtmlForm built here. Every posting input and both
            ' UpdatePanels sit inside it, and the page allows only one visible server form.
            Dim ctrl As HtmlForm = New HtmlForm()
            Me.DischargeRequest = ctrl
            ctrl.ID = "DischargeRequest"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The ScriptManager has to come before the UpdateProgress and UpdatePanels in the
            ' form, because they look it up when they initialise.
            parser.AddParsedSubObject(Me.__BuildControlScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "           "))
            parser.AddParsedSubObject(Me.__BuildControldivLoadMessage())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlupdMessage())
            ' The HTML comment is sent to the browser as it stands, inside the form, and renders
            ' nothing visible.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <!--SummaryDiv""-->" & vbCrLf & "    "))
            Return ctrl
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As labresult_resultentryserology_aspx)
            ' The culture is set before any control exists. The CurrentCulture used in the row
            ' binding handlers therefore follows this setting. If Doze or Duration come back as
            ' numbers, their decimal separator follows it too.
            Me.InitializeCulture()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' The page is assembled from chunks of one string resource, each given as an offset
            ' and a length. The chunks run back to back: 0+1538 ends at 1538, where the next chunk
            ' starts, then 1538+861=2399, 2399+267=2666, and so on up to 7973+323=8296. This chunk
            ' starts at 8296 and is 16790 long, so the resource ends at 25086. It is added first
            ' and so renders ahead of the form. Changing the length of any range means every later
            ' offset has to move with it.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8296, 16790, True))
            ' The form comes after the large resource chunk, so everything the browser receives
            ' before the form tag, including the head, comes from that chunk.
            parser.AddParsedSubObject(Me.__BuildControlDischargeRequest())
            ' Only the closing body and html tags follow the form.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base FrameworkInitialize runs before the tree exists. The control fields are
            ' Nothing until __BuildControlTree returns, so nothing the base call does can use
            ' them.
            MyBase.FrameworkInitialize()
            ' The resource pointer has to be set before the tree is built, because every
            ' CreateResourceBasedLiteralControl call below reads from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' __BuildControlTree receives Me and adds the resource chunk, the form and the closing
            ' tags as the page's own children. The nested builders run depth first, so each field
            ' is set as soon as its control is created.
            Me.__BuildControlTree(Me)
            ' This registers the two paths listed in the constructor as dependencies of this page,
            ' so a change to either file invalidates it.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' This turns on request validation for the form and query string. Free text typed into
            ' the clinical data, diagnosis, report or opinion boxes that looks like markup (a "<"
            ' followed by a letter) makes reading the posted values throw
            ' HttpRequestValidationException.
            Me.Request.ValidateInput()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' View state posted back is checked against this page type value. If it changes, view
            ' state from pages rendered before the change will not load.
            Return 1909297016
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
            ' The base class handles the whole request pipeline.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
