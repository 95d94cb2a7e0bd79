Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: the result list and verification.
    ''' </summary>
    Partial Public Class LabResultBLL

        Public Function GetResultVerification(ByVal pgCodes As String, ByVal lbCode As String, ByVal condition As String, ByVal orderBy As String, ByVal billNo As String, ByVal ptNo As String, ByVal dblVeri As Boolean, ByVal proResult As Boolean, ByVal addendum As Boolean, ByVal bmcCnt As String) As DataTable
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function GetProcedureremarks(ByVal bmcSlno As String, ByVal ptNo As String, ByVal pdCode As String) As DataTable
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function GetPrintBlockDetails(ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal pdCode As String, ByVal testPdCode As String) As DataTable
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function GetResultVerificationCheck(ByVal quotedCodes As String, ByVal lbCode As String, ByVal bmcSlno As String, ByVal dblVeri As Boolean, ByVal proResult As Boolean, ByVal bmcCnt As String) As DataTable
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function UpdateResultChecking(ByVal dto As LabResultVerifyDTO, ByVal addendum As String) As Boolean
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function CancelResultChecking(ByVal dto As LabResultVerifyDTO) As Boolean
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function Selecttestresult(ByVal smcSlno As String, ByVal bmcSlno As String, ByVal ptNo As String) As DataTable
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function UpdateALLResultChecking(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal quotedCodes As String) As String
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function UpdateAllPreVerification(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal quotedCodes As String) As String
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function

        Public Function UpdateAllTestGroupResultSatus(ByVal bmcSlno As String, ByVal type As String, ByVal dblVeri As String, ByVal provResult As String, ByVal pgCode As String, ByVal pdCode As String, ByVal bmcCnt As String) As String
            Throw New NotImplementedException("Issue 3: Result list and verification")
        End Function
    End Class
End Namespace
