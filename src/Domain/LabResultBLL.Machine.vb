Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: machine-interface results and formulas.
    ''' </summary>
    Partial Public Class LabResultBLL

        Public Function GetMachineInterfaceData(ByVal bmcSlno As String, ByVal pdCode As String, ByVal testPdCode As String, ByVal smcSlno As String) As DataTable
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function GetMachineInterfaceDataForGroupTest(ByVal bmcSlno As String, ByVal pdCode As String) As DataTable
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function UpdateMechineResultChanges(ByVal bmcSlno As String, ByVal pdCode As String, ByVal testPdCode As String, ByVal result As String, ByVal normType As String, ByVal smcSlno As String) As String
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function UpdateMechineGroupResultChanges(ByVal values As List(Of Dictionary(Of String, String))) As String
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function getProcedureFormula(ByVal pdCode As String) As DataTable
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function GetResultForFormulaCalculation(ByVal testCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String) As DataTable
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function

        Public Function GetResultFromFormula(ByVal expression As String, ByVal formulaTestCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String) As String
            Throw New NotImplementedException("Issue 5: Machine-interface results and formula calculation")
        End Function
    End Class
End Namespace
