' Code-behind for an ASP.NET page that declares the page's server controls as fields, with a
' shared helper object and one public string. When the page's markup is compiled, each Protected
' field whose name matches a control ID is bound to that control, so handlers can read posted
' values. Hidden inputs, plain text inputs, checkboxes, selects and buttons carry form data on
' each postback. An UpdatePanel and an UpdateProgress allow part of the page to refresh by
' asynchronous postback while progress content is shown.
Imports System.Web.Security
Imports Cylaza.Mediware.CAS.Core

Partial Public Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Displays its content only while an asynchronous postback from an UpdatePanel is in progress.
    ''' </summary>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress
    ''' <summary>
    ''' Hidden inputs like this one send their Value back with every postback without the user
    ''' seeing it, so client script can pass state to the server through them.
    ''' </summary>
    Protected WithEvents hidBillwiseNormalValue As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtCancelReason As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' Unlike the HtmlControls around it, this is a WebControls list, which by default keeps its
    ''' items in view state across postbacks.
    ''' </summary>
    Protected WithEvents ddlCancelreason As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtprocedure As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtproremarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtprocdure As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtremarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents txtReason As Global.System.Web.UI.HtmlControls.HtmlTextArea
    ''' <summary>
    ''' An unchecked checkbox posts nothing, so Checked reads False after a postback unless the box
    ''' was ticked.
    ''' </summary>
    Protected WithEvents chkApplayToAllResutlSameBill As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    ''' <summary>
    ''' HtmlInputButton raises ServerClick on the server, which a Handles clause can catch because
    ''' the field is declared WithEvents.
    ''' </summary>
    Protected WithEvents btnSaveBlockprint As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnUblockprint As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnCancel As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents hidBmcSlno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidBmcCnt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidpdCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidPtNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidTestPdCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidbtn As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents BtntempLoadHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents BtnLoadHome As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Both date boxes arrive as raw strings in Value, so any code reading them must cope with
    ''' empty or malformed text.
    ''' </summary>
    Protected WithEvents txtFdate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtTdate As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btnshow As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents DivResultVerification As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hidLabBackDays As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnSMSParam As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnsampleCancel As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnCancelReasonParam As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidSearchParam As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnDigitalBill As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' HtmlSelect exposes the chosen option through Value and SelectedIndex after postback.
    ''' </summary>
    Protected WithEvents cmbWiseSelection As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents txtID As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents cmbType As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents cmbClinic As Global.System.Web.UI.HtmlControls.HtmlSelect
    Protected WithEvents txtExternalClinic As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hdnExternalClinic As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents interfacedtest As Global.System.Web.UI.HtmlControls.HtmlSelect
    ''' <summary>
    ''' This checkbox and the next one each sit beside a hidden input declared further down; only
    ''' the hidden value survives when script changes it without ticking the box.
    ''' </summary>
    Protected WithEvents chkProresult As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents chkDoubleVeri As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents lblDblVeri As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents chkAddendum As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents lblAddendum As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' A WebControls Image raises no server Click event, so clicks on it can only be handled in
    ''' client script or through another control.
    ''' </summary>
    Protected WithEvents btnSearchVeri As Global.System.Web.UI.WebControls.Image
    Protected WithEvents divNurseStationSel As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents hdnNSCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnWhetherAll As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents BTNprocessSearch As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents txtPatName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents txtDoctor As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' Each visible text input in this block is declared next to a hidden input, so a posted value
    ''' can differ from the text shown.
    ''' </summary>
    Protected WithEvents hidDocCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtCust As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidCustCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtInsu As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidInsCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtTestName As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents hidTestCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txtPolNum As Global.System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents btndummy As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents hdnpdcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnbillno As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdncntrl As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdndblver As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnproresult As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnDiagnosticCenter As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Content inside this panel can be re-rendered without reloading the whole page.
    ''' </summary>
    Protected WithEvents UpdHome As Global.System.Web.UI.UpdatePanel

    ''' <summary>
    ''' ASP.NET builds a new page object for each request, so this helper is created per request and
    ''' is not shared between users.
    ''' </summary>
    Private _genFn As New GenFunction
    ''' <summary>
    ''' Public and unset until assigned, so it holds Nothing by default.
    ''' </summary>
    Public LoadParam As String

    ''' <summary>
    ''' Field initializers such as the one for _genFn run before this empty body.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
