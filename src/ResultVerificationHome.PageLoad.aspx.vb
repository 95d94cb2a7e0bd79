Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Partial Public Class LR_ResultVerificationHome
    Inherits System.Web.UI.Page

#Region "Page Load"
    ''' <summary>
    ''' Runs on every request: checks the session, hides the master's DivSampleColSelection and
    ''' reads LoadParam. The block below runs only on the first load, and the BillwiseNormalValue
    ''' handling and getwbKeys run on postbacks too.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _genFn.CheckSession()
        CType(Master.FindControl("DivSampleColSelection"), HtmlGenericControl).Visible = False
        LoadParam = System.Configuration.ConfigurationManager.AppSettings("LabResultLoadHomeFormat")
        ' A missing LabResultLoadHomeFormat setting falls back to 0.
        If IsNothing(LoadParam) Then LoadParam = 0
        If Not IsPostBack Then
            Dim objLRBLL As New LabResultBLL
            Dim objLab As New LABParameterSettingDTO
            Dim BackDate As Integer
            BackDate = objLRBLL.GetLabBackdaysParameter(Session("HoCode"))
            ' The From date is today minus the lab's back-days setting, so a setting of 3 starts
            ' the range three days ago; InvariantCulture keeps the "/" separators whatever the
            ' server culture.
            txtFdate.Value = Date.Now.AddDays(-BackDate).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            txtTdate.Value = Date.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            LoadClinic()
            _genFn.CheckSession()
            ' LbCode must be in the session before GetLabParameter below and before
            ' FillcmbWiseSelection; OutletCode mirrors it.
            Session("LbCode") = objLRBLL.GetLabOutLet(Session("HoCode").ToString().Trim()).Trim()
            Session("OutletCode") = Session("LbCode")
            objLab = objLRBLL.GetLabParameter(Session("HoCode"), Session("LbCode"))
            lblDblVeri.InnerText = objLab.DblVerfiTestCaption.Trim()
            lblDblVeri.Attributes.Add("title", objLab.DblVerfiTestCaption.Trim())
            hdnDiagnosticCenter.Value = objLab.DiagnosticCenter
            ' LoadRights has to run first, because the next lines read ViewState("Rights"), which
            ' it fills.
            LoadRights()
            Dim cnt As Int32 = 0
            ' Only users holding DOUBLE_VERI_TESTAPPROVAL see the double-verification checkbox,
            ' and for them it starts checked.
            cnt = CType(Me.ViewState("Rights"), DataTable).Select("CMENU_UNIQUEID='DOUBLE_VERI_TESTAPPROVAL'").Count
            If cnt > 0 Then
                lblDblVeri.Visible = True
                chkDoubleVeri.Visible = True
                chkDoubleVeri.Checked = True
            Else
                lblDblVeri.Visible = False
                chkDoubleVeri.Visible = False
            End If

            Dim objLABParam As New LABParameterSettingDTO
            objLABParam = objLRBLL.GetLabParameter(Session("HoCode").ToString(), Session("LbCode").ToString())
            hdnSMSParam.Value = objLABParam.SendSMSResultReady
            hdnCancelReasonParam.Value = objLABParam.ShowCancelReason
            hdnDigitalBill.Value = objLABParam.DigitalBill
            ' The cancel-reason list is filled only when the lab parameter ShowCancelReason is
            ' "Y".
            If hdnCancelReasonParam.Value = "Y" Then
                FillCancelReason()
            End If
            FillcmbWiseSelection()
            ' Procedure groups are built here only when hdnNSCode has no value.
            If Strings.Len(hdnNSCode.Value) = 0 Then FillProcedures()
        End If

        If IsNothing(Request("BillwiseNormalValue")) = False Then
            ' Request searches the query string, form, cookies and server variables; when none
            ' holds the key, "N" is used.
            hidBillwiseNormalValue.Value = Request("BillwiseNormalValue")
        Else
            hidBillwiseNormalValue.Value = "N"
        End If
        getwbKeys()
    End Sub
    ''' <summary>
    '''  Loading Bill Wise, Patient Wise, Sample wise, Work wise to combo.
    ''' </summary>
    Public Sub FillcmbWiseSelection()
        ' Adds five fixed search modes plus Service# Wise when EnableSrvceNosearch is "Y", each
        ' with a data-accesskey from 1 to 6, then selects one from Request("SearchSelection") or
        ' falls back to BW.
        Try
            Dim objLR As New LabResultBLL
            Dim objLabSetting As LABParameterSettingDTO
            Dim lstItm As ListItem
            Dim labCode As String = ""
            ' When the session has no lab code yet, it is looked up from HoCode without being
            ' stored.
            If IsNothing(Session("LbCode")) Then
                labCode = objLR.GetLabOutLet(Session("HoCode").ToString().Trim()).Trim()
            Else
                labCode = Session("LbCode").ToString()
            End If

            objLabSetting = objLR.GetLabParameter(Session("HoCode"), labCode)

            lstItm = New ListItem("Bill# Wise", "BW")
            lstItm.Attributes.Add("data-accesskey", "1")
            lstItm.Attributes.Add("title", "Bill# [Alt+1]")
            cmbWiseSelection.Items.Add(lstItm)
            lstItm = New ListItem("Patient ID Wise", "PW")
            lstItm.Attributes.Add("data-accesskey", "2")
            lstItm.Attributes.Add("title", "Patient ID [Alt+2]")
            cmbWiseSelection.Items.Add(lstItm)
            lstItm = New ListItem("Patient Name Wise", "PN")
            lstItm.Attributes.Add("data-accesskey", "3")
            lstItm.Attributes.Add("title", "Patient Name [Alt+3]")
            cmbWiseSelection.Items.Add(lstItm)
            lstItm = New ListItem("Sample# Wise", "SW")
            lstItm.Attributes.Add("data-accesskey", "4")
            lstItm.Attributes.Add("title", "Sample# [Alt+4]")
            cmbWiseSelection.Items.Add(lstItm)
            lstItm = New ListItem("Work# Wise", "WW")
            lstItm.Attributes.Add("data-accesskey", "5")
            lstItm.Attributes.Add("title", "Work# [Alt+5]")
            cmbWiseSelection.Items.Add(lstItm)
            If objLabSetting.EnableSrvceNosearch = "Y" Then
                lstItm = New ListItem("Service# Wise", "SR")
                lstItm.Attributes.Add("data-accesskey", "6")
                lstItm.Attributes.Add("title", "Service# [Alt+6]")
                cmbWiseSelection.Items.Add(lstItm)
            End If
            Dim lstv As String = "BW,PW,PN,SW,WW,SR"
            If IsNothing(Request("SearchSelection")) = False Then
                ' lstv.Contains is a substring test on the whole string, so a value such as "W"
                ' passes it; the FindByValue check is what ensures a real option exists, so "SR"
                ' is only accepted when that option was added.
                If lstv.Contains(Request("SearchSelection")) = True AndAlso Not IsNothing(cmbWiseSelection.Items.FindByValue(Request("SearchSelection").Trim())) Then
                    lstItm = cmbWiseSelection.Items.FindByValue(Request("SearchSelection").Trim())
                    hidSearchParam.Value = Request("SearchSelection").Trim()
                Else
                    lstItm = cmbWiseSelection.Items.FindByValue("BW")
                    hidSearchParam.Value = "BW"
                End If
            Else
                lstItm = cmbWiseSelection.Items.FindByValue("BW")
                hidSearchParam.Value = "BW"
            End If
            ' lstItm is never Nothing here, because BW is always added before this point.
            lstItm.Selected = True

        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message &
                                                                      " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Something wrong happens ');", True)
        End Try
    End Sub
#End Region

#Region "FillCancelReason"
    '' JIRA 2679 Added Reasons for Cancel
    Private Sub FillCancelReason()
        Dim objLR As New LabResultBLL
        Try
            Dim objData As DataTable = New DataTable
            objData = objLR.GetLabCancelReasonMaster()
            ' Whether or not reasons were found, "--Select--" with value "0" ends up at index 0.
            If Not IsNothing(objData) AndAlso objData.Rows.Count > 0 Then
                ddlCancelreason.DataSource = objData
                ddlCancelreason.DataValueField = "RS_CODE"
                ddlCancelreason.DataTextField = "RSC_DESC"
                ddlCancelreason.DataBind()
                ddlCancelreason.Items.Insert(0, New ListItem("--Select--", "0"))
            Else
                ddlCancelreason.Items.Insert(0, New ListItem("--Select--", "0"))
            End If
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message &
                                                                  " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Something wrong happens ');", True)
        End Try
    End Sub
#End Region

#Region "LoadRights"
    ''' <summary>
    ''' Keeping the rights table in ViewState makes it part of the page state, so it stays available
    ''' on postbacks without reloading.
    ''' </summary>
    Private Sub LoadRights()
        Dim objMen As New MenuBLL
        Dim objUsrRights As DataTable
        objUsrRights = objMen.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "LR", "S", "")
        Me.ViewState("Rights") = objUsrRights
    End Sub
#End Region

#Region " FillProcedures"
    ''' <summary>
    ''' Builds the procedure-group picker sorted by PGC_DESC. When hdnNSCode holds a comma list,
    ''' only those groups start checked; when it is empty, all groups do. The checked codes go to
    ''' Session("SelPgCode"), and to Session("PgCode") as well when CalFrm is "N".
    ''' </summary>
    Public Sub FillProcedures(Optional ByVal CalFrm As Char = "N")
        Dim dt As DataTable = New DataTable
        Dim iCnt As Integer
        Dim Det, SelNsc As String
        Dim LiStrAct, ChkStr As String
        LiStrAct = "" : ChkStr = "" : Det = "" : SelNsc = ""
        iCnt = 0
        Dim objLRBLL = New LabResultBLL
        dt = objLRBLL.GetProcedureGroups(Request("Module"), Session("UserCode"))

        ' A group selection already in the session takes precedence over the hidden field, so it
        ' carries across loads.
        If Not IsNothing(Session("PgCode")) Then
            hdnNSCode.Value = Session("PgCode")
        End If

        If dt.Rows.Count > 0 Then
            Det = "<ul style='padding:0px;margin-top:0px;min-width:245px !important'><span style='line-height: 18px;margin-left:0px;width:100%;box-sizing:border-box;margin-top: 0px;' class='DocSelTitle'><input type='checkbox' id='ChkAll' runat='server' style='float: left;margin-right: 19px;left:6px;top:2px'/>Change Procedure Groups</span> <img id='imgNurseClose' src='../Img/whiteclose.png' title='Close' class='BoxClose' style='background: rgb(100, 93, 93);opacity: unset;width: 14px;background: rgb(211, 71, 27);top:6px; height: 14px;padding:3px;margin-right: 0px;margin-top:18px;'>"
            Det &= "<div style='width:100%;box-sizing:border-box;max-height:265px;margin-bottom:5px;overflow-y:auto'>"
            For Each dr In dt.Select("", "PGC_DESC")
                If hdnNSCode.Value <> "" Then
                    ' Split gives exact code matches, so a list of "1,12" matches code 12 but not
                    ' code 2.
                    If hdnNSCode.Value.Split(","c).Contains(dr("PG_CODE").ToString) = True Then
                        LiStrAct = " class='Active' "
                        ChkStr = " checked='checked' "
                        SelNsc &= dr("PG_CODE") & ","

                    Else
                        LiStrAct = ""
                        ChkStr = ""

                    End If
                Else
                    LiStrAct = " class='Active' "
                    ChkStr = " checked='checked' "
                    SelNsc &= dr("PG_CODE") & ","
                End If
                iCnt = iCnt + 1
                ' iCnt makes the checkbox ids chkProcedure1, chkProcedure2 and so on, and
                ' vbProperCase turns "BLOOD BANK" into "Blood Bank".
                Det = Det & "<li data-Nscode=" & dr("PG_CODE") & "><a style='width:100% !important;box-sizing:border-box !important;height:30px !important;' href='#' " & LiStrAct & "><input type='checkbox' " & ChkStr & " id=chkProcedure" & iCnt.ToString & " style='float: left;margin-right: 19px;top: 3px;'/>" & Trim(StrConv(Trim(dr("PGC_DESC")), vbProperCase)) & "</a></li>"
            Next
            Det = Det & "</ul>"
            Det = Det & "<div style='width:100%;box-sizing:border-box;text-align:center;background-color: #f1f1f1;'>"
            Det = Det & "<input type='button' class='NewButton' id='btnNurseOk' value='OK' runat='server' style='width: 55px;margin-left: 0px !important;margin-top: 5px;margin-bottom: 5px;'/>"
            Det = Det & "<input type='button' class='NewButton' id='btnNurseClose' value='Cancel' runat='server' style='width: 55px;margin-left: 4px' />"
            Det = Det & "</div>"
            divNurseStationSel.InnerHtml = Det
            ' The trailing comma is trimmed, so "A,B," is stored as "A,B".
            Session("SelPgCode") = SelNsc.Trim.TrimEnd(",")
        Else
            divNurseStationSel.InnerHtml = ""
            ' With no groups, the picker is emptied and hidden on the client.
            _genFn.RunScript(Me, "$('#divNurseStationSel').hide();", True)
        End If

        ' When no groups exist, SelNsc is empty, so PgCode is cleared for the default caller.
        If CalFrm = "N" Then Session("PgCode") = SelNsc.Trim.TrimEnd(",")
    End Sub
#End Region

#Region "Load Clinic"

    ''' <summary>
    ''' Binds hospitals by MH_CODE and MHC_DESC, and inserts the blank-valued placeholder only when
    ''' at least one hospital exists.
    ''' </summary>
    Private Sub LoadClinic()
        Try
            Dim dt As New DataTable
            Dim objLRBLL As New LabResultBLL
            Dim itm As ListItem
            dt = objLRBLL.GetMultiHospitals("")
            itm = New ListItem("--Hospital --", "")
            If dt.Rows.Count > 0 Then
                cmbClinic.DataSource = dt
                cmbClinic.DataTextField = "MHC_DESC"
                cmbClinic.DataValueField = "MH_CODE"
                cmbClinic.DataBind()
                cmbClinic.Items.Insert(0, itm)
            End If
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message &
                                                                                    " Exception Path : " & Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Something wrong happens ');", True)
        End Try
    End Sub

#End Region

#Region "btndummy_ServerClick"

    Protected Sub btndummy_ServerClick(sender As Object, e As EventArgs) Handles btndummy.ServerClick
        Dim objLR As New LabResultBLL
        Dim dtcheck As New DataTable

        ' Uses the same three-way flag choice as DrawCheckAllTbl, but from hidden fields, with
        ' hdnbillno in the BmcSlno position and without doubling quotes in the code list.
        If hdndblver.Value = "Y" Then
            dtcheck = objLR.GetResultVerificationCheck(hdnpdcode.Value.Trim().Replace(",", "','"), HttpContext.Current.Session("lbCode"), hdnbillno.Value.Trim(), True, False, "")
        ElseIf hdnproresult.Value = "Y" Then
            dtcheck = objLR.GetResultVerificationCheck(hdnpdcode.Value.Trim().Replace(",", "','"), HttpContext.Current.Session("lbCode"), hdnbillno.Value.Trim(), False, True, "")
        Else
            dtcheck = objLR.GetResultVerificationCheck(hdnpdcode.Value.Trim().Replace(",", "','"), HttpContext.Current.Session("lbCode"), hdnbillno.Value.Trim(), False, False, "")
        End If

        If dtcheck.Rows.Count > 0 Then
            Dim htmlbuilder As String = ""
            Dim iCnt As Integer = 0
            For Each dr In dtcheck.Select("")
                htmlbuilder = htmlbuilder & "<tr><td><input type='checkbox' id='ChkAll' class='chkAcc' runat='server' checked='checked' /></td><td>'" & dr("PDC_DESC") & "' </td></tr>"
                iCnt = iCnt + 1
            Next
        End If

        Dim objGen As New GenFunction()
        ' The showcheckalltbl() client call is registered whether or not any rows were found.
        objGen.RunScript(Me, "showcheckalltbl();", True)
    End Sub

#End Region

End Class
