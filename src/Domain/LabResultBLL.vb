Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: page load and the look-ups.
    ''' </summary>
    Partial Public Class LabResultBLL

        ''' <summary>
        ''' The lab of the hospital.
        ''' </summary>
        Public Function GetLabOutLet(ByVal hoCode As String) As String
            Return Convert.ToString(DbHelper.Scalar("SELECT LB_CODE FROM LAB_OUTLET WHERE MH_CODE = @p0 ORDER BY LB_CODE LIMIT 1", hoCode))
        End Function

        ''' <summary>
        ''' How many days back the result pages look by default.
        ''' </summary>
        Public Function GetLabBackdaysParameter(ByVal hoCode As String) As Integer
            Return CInt(Val(Convert.ToString(DbHelper.Scalar("SELECT LPN_BACKDAYS FROM LAB_PARAMETER WHERE MH_CODE = @p0 ORDER BY LB_CODE LIMIT 1", hoCode))))
        End Function

        Public Function GetLabParameter(ByVal hoCode As String, ByVal lbCode As String) As LABParameterSettingDTO
            Dim dto As New LABParameterSettingDTO
            Dim dt As DataTable = DbHelper.Query("SELECT * FROM LAB_PARAMETER WHERE MH_CODE = @p0 AND LB_CODE = @p1", hoCode, lbCode)
            If dt.Rows.Count > 0 Then
                Dim r As DataRow = dt.Rows(0)
                dto.DblVerfiTestCaption = r("LPC_DBLVERFITESTCAPTION")
                dto.DiagnosticCenter = r("LPC_DIAGNOSTICCENTER")
                dto.SendSMSResultReady = r("LPC_SENDSMSRESULTREADY")
                dto.ShowCancelReason = r("LPC_SHOWCANCELREASON")
                dto.DigitalBill = r("LPC_DIGITALBILL")
                dto.EnableSrvceNosearch = r("LPC_ENABLESRVCENOSEARCH")
                dto.PrintStatusRV = r("LPC_PRINTSTATUSRV")
            End If
            Return dto
        End Function

        ''' <summary>
        ''' The hospitals, narrowed by the filter (SQL, appended as given) when there is one.
        ''' </summary>
        Public Function GetMultiHospitals(ByVal filter As String) As DataTable
            Return DbHelper.Query("SELECT MH_CODE, MHC_DESC FROM MULTIHOSPITAL" & If(filter.Trim().Length > 0, " WHERE " & filter, "") & " ORDER BY MHC_DESC")
        End Function

        Public Function GetProcedureGroups(ByVal moduleCode As String, ByVal userCode As String) As DataTable
            Return DbHelper.Query("SELECT PG_CODE, PGC_DESC FROM PROCEDURE_GROUP ORDER BY PGC_DESC")
        End Function

        Public Function GetLabCancelReasonMaster() As DataTable
            Return DbHelper.Query("SELECT RS_CODE, RSC_DESC FROM CANCEL_REASON ORDER BY RSC_DESC")
        End Function

        ''' <summary>
        ''' Doctors of the hospital; filter is the page's condition on DOCTOR, appended as given.
        ''' </summary>
        Public Function GetDocotrMulti(ByVal filter As String, ByVal hoCode As String) As DataTable
            Return DbHelper.Query("SELECT DO_CODE, DOC_NAME FROM DOCTOR WHERE DOCTOR.MH_CODE = @p0" & AndFilter(filter) & " ORDER BY DOC_NAME", hoCode)
        End Function

        ''' <summary>
        ''' Procedures and tests of the hospital; filter is the page's condition on VW_PRODESCRIPTION.
        ''' </summary>
        Public Function GetLabTest(ByVal filter As String, ByVal hoCode As String) As DataTable
            Return DbHelper.Query("SELECT PD_CODE, PDC_DESC FROM VW_PRODESCRIPTION WHERE VW_PRODESCRIPTION.MH_CODE = @p0" & AndFilter(filter) & " ORDER BY PDC_DESC", hoCode)
        End Function

        ''' <summary>
        ''' Customers of the hospital; filter is the page's condition on CUSTOMER.
        ''' </summary>
        Public Function GetCustomerMulti(ByVal filter As String, ByVal hoCode As String) As DataTable
            Return DbHelper.Query("SELECT CU_CODE, CUC_NAME FROM CUSTOMER WHERE CUSTOMER.MH_CODE = @p0" & AndFilter(filter) & " ORDER BY CUC_NAME", hoCode)
        End Function

        ''' <summary>
        ''' Lab technicians whose name contains the text.
        ''' </summary>
        Public Function GetLabTechnician(ByVal text As String, ByVal ltCode As String) As DataTable
            Return DbHelper.Query("SELECT LT_CODE, LTC_DESC FROM LAB_TECHNICIAN WHERE UPPER(LTC_DESC) LIKE CONCAT('%', UPPER(@p0), '%') ORDER BY LTC_DESC", text)
        End Function

        Private Shared Function AndFilter(ByVal filter As String) As String
            Return If(filter.Trim().Length > 0, " AND " & filter, "")
        End Function
    End Class
End Namespace
