Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class labresult_resultverificationhome_aspx
        Inherits Global.LR_ResultVerificationHome
        Implements System.Web.SessionState.IRequiresSessionState

        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/LabResult/ResultVerificationHome.aspx"
            If Not labresult_resultverificationhome_aspx.__initialized Then
                labresult_resultverificationhome_aspx.__stringResource = Me.ReadStringResource()
                Dim dependencies(7) As String
                dependencies(0) = "~/LabResult/ResultVerificationHome.aspx"
                dependencies(1) = "~/LabResult/LabResultHome.master"
                dependencies(2) = "~/LabResult/LabResultHome.master.vb"
                dependencies(3) = "~/UIComponents/Alerts.ascx"
                dependencies(4) = "~/UIComponents/Alerts.ascx.vb"
                dependencies(5) = "~/UIComponents/ToolBar.ascx"
                dependencies(6) = "~/UIComponents/ToolBar.ascx.vb"
                dependencies(7) = "~/LabResult/ResultVerificationHome.aspx.vb"
                labresult_resultverificationhome_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                labresult_resultverificationhome_aspx.__initialized = True
            End If
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent1))
        End Sub

        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 0, 244, True)
            __w.Write(DateTime.Today.ToString("dd MMM yyyy"))
            __w.Write("');" & vbCrLf & vbCrLf & "            $('#txtSelectedDate').val('")
            __w.Write(DateTime.Today.ToString("dd/MM/yyyy"))
            Me.WriteUTF8ResourceString(__w, 244, 41, True)
            __w.Write(LoadParam)
            Me.WriteUTF8ResourceString(__w, 285, 17, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divNormalMessage"" style=""position: absolute; width: 95%;"">" & vbCrLf & "                Processing.. Please Wait..." & vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            Me.divLoadMessage = ctrl
            ctrl.TemplateControl = Me
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
            ctrl.ID = "divLoadMessage"
            ctrl.AssociatedUpdatePanelID = "UpdHome"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidBillwiseNormalValue() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidBillwiseNormalValue = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidBillwiseNormalValue"
            ctrl.Value = "N"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtCancelReason() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtCancelReason = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtCancelReason"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 63%;")
            ctrl.MaxLength = 50
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlddlCancelreason() As DropDownList
            Dim ctrl As New DropDownList()
            Me.ddlCancelreason = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlCancelreason"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 74%; padding: 1px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtprocedure() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtprocedure = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            ctrl.ID = "txtprocedure"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtproremarks() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtproremarks = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "450")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 100%;" & vbCrLf & "                                margin-top: 1px;")
            ctrl.ID = "txtproremarks"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtprocdure() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtprocdure = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            ctrl.ID = "txtprocdure"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtremarks() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtremarks = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "450")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin: 0px; width: 100%;" & vbCrLf & "                                margin-top: 1px; resize: none;")
            ctrl.ID = "txtremarks"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtReason() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            Me.txtReason = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "txtReason"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "99")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 97%; font-weight: bold;" & vbCrLf & "                                resize: none; height: 54px;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkApplayToAllResutlSameBill() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            Me.chkApplayToAllResutlSameBill = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkApplayToAllResutlSameBill"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSaveBlockprint() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btnSaveBlockprint = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "min-width:100px;height:30px;")
            ctrl.ID = "btnSaveBlockprint"
            ctrl.Value = "Save"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnUblockprint() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btnUblockprint = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "min-width:100px;height:30px;display: none;")
            ctrl.ID = "btnUblockprint"
            ctrl.Value = "UnBLock"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btnCancel = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "min-width:100px;height:30px;")
            ctrl.ID = "btnCancel"
            ctrl.Value = "Cancel"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidBmcSlno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidBmcSlno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidBmcSlno"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidBmcCnt() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidBmcCnt = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidBmcCnt"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidpdCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidpdCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidpdCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidPtNo() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidPtNo = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidPtNo"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidTestPdCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidTestPdCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidTestPdCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidbtn() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidbtn = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidbtn"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlBtntempLoadHome() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.BtntempLoadHome = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "BtntempLoadHome"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlBtnLoadHome() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.BtnLoadHome = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "BtnLoadHome"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtFdate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtFdate = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtFdate"
            ctrl.Name = "txtFDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Based on bill date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 70px; margin-left: -30px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "1")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtTdate() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtTdate = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtTdate"
            ctrl.Name = "txtTDate"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Based on bill date")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 70px; margin-left: -30px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnshow() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btnshow = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnshow"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.Value = "Show"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Based on bill/entry date")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDivResultVerification() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            Me.DivResultVerification = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "DivResultVerification"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 39%; position: absolute; top: 67px;" & vbCrLf & "                left: 22%;")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <span id="""" class="""" style=""cursor: default; margin-left: 10px; font-size: 12px;" & vbCrLf & "                    padding-right: 30px; font-weight: bold;"">From</span>" & vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControltxtFdate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <span id="""" class="""" style=""cursor: default; margin-left: 10px; font-size: 12px;" & vbCrLf & "                    padding-right: 30px; font-weight: bold;"">To</span>" & vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControltxtTdate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <select id=""SelectSearchType"" style=""margin-left: 27px;"">" & vbCrLf & "                    <option value=""BW"">Bill Wise</option>" & vbCrLf & "                    <option value=""EW"">Entry Date Wise</option>" & vbCrLf & "                </select>" & vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlbtnshow())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidLabBackDays() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidLabBackDays = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidLabBackDays"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnSMSParam() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnSMSParam = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnSMSParam"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnsampleCancel() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnsampleCancel = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnsampleCancel"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnCancelReasonParam() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnCancelReasonParam = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnCancelReasonParam"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidSearchParam() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidSearchParam = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidSearchParam"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnDigitalBill() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnDigitalBill = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDigitalBill"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmbWiseSelection() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbWiseSelection = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "cmbWiseSelection"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 10%;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtID() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtID = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtID"
            CType(ctrl, IAttributeAccessor).SetAttribute("pasteable", "true")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("onblur", "GetBIllNumber(this);")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 8%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Bill #")
            CType(ctrl, IAttributeAccessor).SetAttribute("autofocus", "")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As ListItem
            Dim item As New ListItem()
            item.Value = ""
            item.Text = "--Type--"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As ListItem
            Dim item As New ListItem()
            item.Value = "C"
            item.Text = "Cash"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As ListItem
            Dim item As New ListItem()
            item.Value = "M"
            item.Text = "Complimentary"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As ListItem
            Dim item As New ListItem()
            item.Value = "R"
            item.Text = "Credit"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As ListItem
            Dim item As New ListItem()
            item.Value = "I"
            item.Text = "Inpatient"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As ListItem
            Dim item As New ListItem()
            item.Value = "O"
            item.Text = "OP-Credit"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmbType() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbType = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "cmbType"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 7%; display: none;")
            Dim firstItem As ListItem = Me.__BuildControl__control4()
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(firstItem)
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            parser.AddParsedSubObject(Me.__BuildControl__control7())
            parser.AddParsedSubObject(Me.__BuildControl__control8())
            parser.AddParsedSubObject(Me.__BuildControl__control9())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmbClinic() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.cmbClinic = ctrl
            ctrl.TemplateControl = Me
            ctrl.Visible = True
            ctrl.ID = "cmbClinic"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 13%;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtExternalClinic() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtExternalClinic = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtExternalClinic"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            CType(ctrl, IAttributeAccessor).SetAttribute("pasteable", "true")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 14%;display:none;")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "External Clinic/Hospital")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "5")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnExternalClinic() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnExternalClinic = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnExternalClinic"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As ListItem
            Dim item As New ListItem()
            item.Value = "Both"
            item.Text = "Both"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As ListItem
            Dim item As New ListItem()
            item.Value = "Y"
            item.Text = "Interface"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As ListItem
            Dim item As New ListItem()
            item.Value = "N"
            item.Text = "Manually "
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlinterfacedtest() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            Me.interfacedtest = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "interfacedtest"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 8%;")
            Dim firstItem As ListItem = Me.__BuildControl__control10()
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(firstItem)
            parser.AddParsedSubObject(Me.__BuildControl__control11())
            parser.AddParsedSubObject(Me.__BuildControl__control12())
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkProresult() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            Me.chkProresult = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-bottom: 8px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            ctrl.ID = "chkProresult"
            ctrl.Disabled = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkDoubleVeri() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            Me.chkDoubleVeri = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-bottom: 8px;")
            ctrl.Visible = False
            ctrl.ID = "chkDoubleVeri"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblDblVeri() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            Me.lblDblVeri = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("for", "DoctorContentPlaceHolder_chkDoubleVeri")
            ctrl.Visible = False
            ctrl.ID = "lblDblVeri"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-size: 12px; display: inline-block; width: 10%; white-space: nowrap;" & vbCrLf & "                        text-overflow: ellipsis; overflow: hidden; line-height: 11px; vertical-align: middle")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkAddendum() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            Me.chkAddendum = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-bottom: 8px;")
            ctrl.Visible = True
            ctrl.ID = "chkAddendum"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblAddendum() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            Me.lblAddendum = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("for", "DoctorContentPlaceHolder_chkAddendum")
            ctrl.Visible = True
            ctrl.ID = "lblAddendum"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-size: 12px; display: inline-block; width: 10%; white-space: nowrap;" & vbCrLf & "                        text-overflow: ellipsis; overflow: hidden; line-height: 11px; vertical-align: middle")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl("Addendum " & vbCrLf & "                    "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearchVeri() As Image
            Dim ctrl As New Image()
            Me.btnSearchVeri = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "NewButton"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "top: 8px;")
            ctrl.ImageUrl = "~/img/search.png"
            ctrl.ID = "btnSearchVeri"
            ctrl.AccessKey = "R"
            ctrl.ToolTip = "Search [Alt+R]"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivNurseStationSel() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            Me.divNurseStationSel = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divNurseStationSel"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow  divNurseStationSel")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "left: 9px; display: none;")
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnNSCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnNSCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnNSCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnWhetherAll() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnWhetherAll = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnWhetherAll"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlBTNprocessSearch() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.BTNprocessSearch = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "BTNprocessSearch"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.Value = "button"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPatName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPatName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtPatName"
            CType(ctrl, IAttributeAccessor).SetAttribute("pasteable", "true")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 0px;" & vbCrLf & "                            display: none;")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Pat Name")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtDoctor() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtDoctor = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Doctor")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidDocCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidDocCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDocCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtCust() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtCust = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtCust"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Customer")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidCustCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidCustCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidCustCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtInsu() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtInsu = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtInsu"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Insurance")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidInsCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidInsCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidInsCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtTestName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtTestName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtTestName"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Test Name")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhidTestCode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidTestCode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidTestCode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControltxtPolNum() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPolNum = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtPolNum"
            CType(ctrl, IAttributeAccessor).SetAttribute("pasteable", "true")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "AdvContent Search")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Policy#")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlbtndummy() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.btndummy = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btndummy"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnpdcode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnpdcode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnpdcode"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnbillno() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnbillno = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnbillno"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdncntrl() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdncntrl = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdncntrl"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdndblver() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdndblver = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdndblver"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnproresult() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnproresult = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnproresult"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnDiagnosticCenter() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hdnDiagnosticCenter = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDiagnosticCenter"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim billwiseNormalValue As HtmlInputHidden = Me.__BuildControlhidBillwiseNormalValue()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(billwiseNormalValue)
            parser.AddParsedSubObject(Me.__BuildControltxtCancelReason())
            parser.AddParsedSubObject(Me.__BuildControlddlCancelreason())
            parser.AddParsedSubObject(Me.__BuildControltxtprocedure())
            parser.AddParsedSubObject(Me.__BuildControltxtproremarks())
            parser.AddParsedSubObject(Me.__BuildControltxtprocdure())
            parser.AddParsedSubObject(Me.__BuildControltxtremarks())
            parser.AddParsedSubObject(Me.__BuildControltxtReason())
            parser.AddParsedSubObject(Me.__BuildControlchkApplayToAllResutlSameBill())
            parser.AddParsedSubObject(Me.__BuildControlbtnSaveBlockprint())
            parser.AddParsedSubObject(Me.__BuildControlbtnUblockprint())
            parser.AddParsedSubObject(Me.__BuildControlbtnCancel())
            parser.AddParsedSubObject(Me.__BuildControlhidBmcSlno())
            parser.AddParsedSubObject(Me.__BuildControlhidBmcCnt())
            parser.AddParsedSubObject(Me.__BuildControlhidpdCode())
            parser.AddParsedSubObject(Me.__BuildControlhidPtNo())
            parser.AddParsedSubObject(Me.__BuildControlhidTestPdCode())
            parser.AddParsedSubObject(Me.__BuildControlhidbtn())
            parser.AddParsedSubObject(Me.__BuildControlBtntempLoadHome())
            parser.AddParsedSubObject(Me.__BuildControlBtnLoadHome())
            parser.AddParsedSubObject(Me.__BuildControlDivResultVerification())
            parser.AddParsedSubObject(Me.__BuildControlhidLabBackDays())
            parser.AddParsedSubObject(Me.__BuildControlhdnSMSParam())
            parser.AddParsedSubObject(Me.__BuildControlhdnsampleCancel())
            parser.AddParsedSubObject(Me.__BuildControlhdnCancelReasonParam())
            parser.AddParsedSubObject(Me.__BuildControlhidSearchParam())
            parser.AddParsedSubObject(Me.__BuildControlhdnDigitalBill())
            parser.AddParsedSubObject(Me.__BuildControlcmbWiseSelection())
            parser.AddParsedSubObject(Me.__BuildControltxtID())
            parser.AddParsedSubObject(Me.__BuildControlcmbType())
            parser.AddParsedSubObject(Me.__BuildControlcmbClinic())
            parser.AddParsedSubObject(Me.__BuildControltxtExternalClinic())
            parser.AddParsedSubObject(Me.__BuildControlhdnExternalClinic())
            parser.AddParsedSubObject(Me.__BuildControlinterfacedtest())
            parser.AddParsedSubObject(Me.__BuildControlchkProresult())
            parser.AddParsedSubObject(Me.__BuildControlchkDoubleVeri())
            parser.AddParsedSubObject(Me.__BuildControllblDblVeri())
            parser.AddParsedSubObject(Me.__BuildControlchkAddendum())
            parser.AddParsedSubObject(Me.__BuildControllblAddendum())
            parser.AddParsedSubObject(Me.__BuildControlbtnSearchVeri())
            parser.AddParsedSubObject(Me.__BuildControldivNurseStationSel())
            parser.AddParsedSubObject(Me.__BuildControlhdnNSCode())
            parser.AddParsedSubObject(Me.__BuildControlhdnWhetherAll())
            parser.AddParsedSubObject(Me.__BuildControlBTNprocessSearch())
            parser.AddParsedSubObject(Me.__BuildControltxtPatName())
            parser.AddParsedSubObject(Me.__BuildControltxtDoctor())
            parser.AddParsedSubObject(Me.__BuildControlhidDocCode())
            parser.AddParsedSubObject(Me.__BuildControltxtCust())
            parser.AddParsedSubObject(Me.__BuildControlhidCustCode())
            parser.AddParsedSubObject(Me.__BuildControltxtInsu())
            parser.AddParsedSubObject(Me.__BuildControlhidInsCode())
            parser.AddParsedSubObject(Me.__BuildControltxtTestName())
            parser.AddParsedSubObject(Me.__BuildControlhidTestCode())
            parser.AddParsedSubObject(Me.__BuildControltxtPolNum())
            parser.AddParsedSubObject(Me.__BuildControlbtndummy())
            parser.AddParsedSubObject(Me.__BuildControlhdnpdcode())
            parser.AddParsedSubObject(Me.__BuildControlhdnbillno())
            parser.AddParsedSubObject(Me.__BuildControlhdncntrl())
            parser.AddParsedSubObject(Me.__BuildControlhdndblver())
            parser.AddParsedSubObject(Me.__BuildControlhdnproresult())
            parser.AddParsedSubObject(Me.__BuildControlhdnDiagnosticCenter())
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control3))
        End Sub

        Private Sub __Render__control3(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & "         ")
            parameterContainer.Controls(0).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 302, 172, True)
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "                </div>" & vbCrLf & "                <div id=""divCancelReasonMaster"" class=""CancelReason"">" & vbCrLf & "                    Cancel Reason" & vbCrLf & "                    ")
            parameterContainer.Controls(2).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 474, 364, True)
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 838, 16, True)
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 854, 220, True)
            parameterContainer.Controls(5).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 1074, 16, True)
            parameterContainer.Controls(6).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 1090, 451, True)
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td colspan=""4"">" & vbCrLf & "                            <div style=""width: 50%; margin-left: 21%;"">" & vbCrLf & "                                ")
            parameterContainer.Controls(8).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 1541, 332, True)
            parameterContainer.Controls(9).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(10).RenderControl(__w)
            __w.Write(vbCrLf & "                            &nbsp;&nbsp;&nbsp;" & vbCrLf & "                            ")
            parameterContainer.Controls(11).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(12).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(13).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(14).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(15).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(16).RenderControl(__w)
            __w.Write(vbCrLf & "                            ")
            parameterContainer.Controls(17).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 1873, 143, True)
            parameterContainer.Controls(18).RenderControl(__w)
            __w.Write(vbCrLf & "            <div id=""divLoadStatus"" class=""divLoadStatus"" style=""display: none;"">" & vbCrLf & "                Refreshing....</div>" & vbCrLf & "            ")
            parameterContainer.Controls(19).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(20).RenderControl(__w)
            __w.Write(vbCrLf & "            <input type=""hidden"" id=""hidPtNoMail"" />" & vbCrLf & "            ")
            parameterContainer.Controls(21).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(22).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(23).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(24).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(25).RenderControl(__w)
            __w.Write(vbCrLf & "            ")
            parameterContainer.Controls(26).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 2016, 165, True)
            parameterContainer.Controls(27).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(28).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(29).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(30).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(31).RenderControl(__w)
            __w.Write(vbCrLf & "                                ")
            parameterContainer.Controls(32).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(33).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(34).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 2181, 117, True)
            parameterContainer.Controls(35).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(36).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(37).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(38).RenderControl(__w)
            __w.Write(vbCrLf & "                    <img id=""imgAdvSearch"" src=""../img/ArrowDown.png"" style=""top: 8px;"" alt=""Advance Search""" & vbCrLf & "                        class=""NewButton"" title=""Advance Search options [Alt+A]"" accesskey=""A"" />" & vbCrLf & "                    ")
            parameterContainer.Controls(39).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 2298, 158, True)
            parameterContainer.Controls(40).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(41).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(42).RenderControl(__w)
            __w.Write(vbCrLf & "                    </span>" & vbCrLf & "                    ")
            parameterContainer.Controls(43).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 2456, 79, True)
            parameterContainer.Controls(44).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(45).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(46).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(47).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(48).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(49).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(50).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(51).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(52).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(53).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 2535, 94, True)
            __w.Write(If(CDbl(LoadParam) = 2, " <table width='100%'  border='0' cellspacing='0' cellpadding='4' class='CommonTable ' id='Table1' ><tr><td colspan='12'><div style='width:100%;color: rgb(161, 11, 11);margin-left: 49%;'>Please Use Search for Showing Data </div></td></tr></table>", ""))
            Me.WriteUTF8ResourceString(__w, 2629, 156, True)
            parameterContainer.Controls(54).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(55).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(56).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(57).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(58).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(59).RenderControl(__w)
            __w.Write(vbCrLf & "                    ")
            parameterContainer.Controls(60).RenderControl(__w)
            __w.Write(vbCrLf & "                </div>" & vbCrLf & "            </div>" & vbCrLf & "        ")
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUpdHome() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            Me.UpdHome = ctrl
            ctrl.TemplateControl = Me
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
            ctrl.ID = "UpdHome"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControldivLoadMessage())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlUpdHome())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As labresult_resultverificationhome_aspx)
            __ctrl.MasterPageFile = "~/LabResult/LabResultHome.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("MasterHead", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Me.AddContentTemplate("DoctorContentPlaceHolder", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent2)))
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(labresult_resultverificationhome_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(labresult_resultverificationhome_aspx.__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -652066877
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
