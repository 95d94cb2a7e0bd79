Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: print, mail, result-ready SMS and print blocks.
    ''' </summary>
    Partial Public Class LabResultBLL

        Public Function GetSelectedResultFromVerification(ByVal bmcSlno As String, ByVal quotedCodes As String) As DataTable
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function

        Public Function UpdatePrintStatus(ByVal printDetail As DataTable, ByVal printStatus As String) As Boolean
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function

        Public Function GetSelectedResultForMail(ByVal bmcSlno As String) As DataTable
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function

        Public Function CheckLabResultVerifiedAndPrinted(ByVal bmcSlno As String, ByVal innerQuotedCodes As String) As Integer
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function

        Public Function SaveUpdateBlockPrint(ByVal pdCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal testPdCode As String, ByVal ptNo As String, ByVal chkAll As String, ByVal userCode As String, ByVal reason As String, ByVal mode As String, ByVal dblVeri As String, ByVal fromVerification As String) As Boolean
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function

        Public Function SendSMSWhenLastLabResultVerified(ByVal bmcSlno As String, ByVal urlLink As String) As Boolean
            Throw New NotImplementedException("Issue 4: Print, mail, result-ready SMS and print blocks")
        End Function
    End Class
End Namespace
