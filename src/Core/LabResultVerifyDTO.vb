Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' One verification change: a test of a bill line, or with itemlist every test of a sample.
    ''' </summary>
    Public Class LabResultVerifyDTO
        ''' <summary>
        ''' UpdateResultChecking reads Checked, LtCode, ResultHide, CancelReason, UserCode and the
        ''' keys BmcSlno, BmcCnt, PdCode and PdCodeSub. CancelResultChecking reads Checked,
        ''' CancelReason, UserCode, BmcSlno and SmcSlno.
        ''' </summary>
        Public Property PdCode As String
        Public Property PdCodeSub As String
        Public Property pdcodes As String
        Public Property PdCodeSubs As String
        Public Property itemlist As List(Of LabResultVerifyDTOList)
        Public Property BmcCnt As String
        Public Property BmcSlno As String
        ''' <summary>
        ''' A DateTime is a value type, so when it is not set it holds DateTime.MinValue rather than
        ''' Nothing.
        ''' </summary>
        Public Property BmDate As DateTime
        Public Property BmNo As String
        Public Property Checked As String
        Public Property Enterd As String
        Public Property LtCode As String
        Public Property MultiHospitalCode As String
        Public Property ProDescription As String
        Public Property PtNo As String
        Public Property SmcSlno As String
        Public Property ResultHide As String
        Public Property ResultType As String
        Public Property TSD_DATE As DateTime
        Public Property UserCode As String
        Public Property DblVeri As String
        Public Property CancelReason As String
    End Class

    ''' <summary>
    ''' One test of an itemlist. All four fields are strings, and any that are not set are Nothing.
    ''' </summary>
    Public Class LabResultVerifyDTOList
        Public Property PdCode As String
        Public Property pdcodemain As String
        Public Property PdCodeSub As String
        Public Property bmc_cnt As String
    End Class
End Namespace
