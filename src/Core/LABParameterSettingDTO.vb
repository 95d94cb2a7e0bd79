Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' The lab parameters of a hospital's lab that the result pages read.
    ''' </summary>
    Public Class LABParameterSettingDTO
        Public Property DblVerfiTestCaption As String = ""
        Public Property DiagnosticCenter As String = "N"
        Public Property SendSMSResultReady As String = "N"
        Public Property ShowCancelReason As String = "N"
        Public Property DigitalBill As String = "N"
        Public Property EnableSrvceNosearch As String = "N"
        Public Property PrintStatusRV As String = "N"
    End Class
End Namespace
