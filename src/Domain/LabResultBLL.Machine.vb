Imports System.Globalization

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab result data of the result pages. This part: machine-interface results and formulas.
    ''' </summary>
    Partial Public Class LabResultBLL

        ''' <summary>
        ''' The machine values of one test of a bill's sample, newest last.
        ''' </summary>
        Public Function GetMachineInterfaceData(ByVal bmcSlno As String, ByVal pdCode As String, ByVal testPdCode As String, ByVal smcSlno As String) As DataTable
            Return DbHelper.Query("SELECT NORMTYPE AS normtype, RESULT AS result, INS_DATE AS ins_date FROM MACHINE_RESULT" &
                                  " WHERE BMC_SLNO = @p0 AND PD_CODE = @p1 AND MAPCODE = @p2 AND SMC_SLNO = @p3 ORDER BY INS_DATE, MR_ID",
                                  bmcSlno, pdCode, testPdCode, smcSlno)
        End Function

        ''' <summary>
        ''' The machine values of each test of a bill's group procedure, tests in their order, values newest last.
        ''' </summary>
        Public Function GetMachineInterfaceDataForGroupTest(ByVal bmcSlno As String, ByVal pdCode As String) As DataTable
            Return DbHelper.Query("SELECT m.MAPCODE AS mapcode, p.PDC_DESC AS pdc_desc, m.NORMTYPE AS normtype, m.RESULT AS result, m.INS_DATE AS ins_date" &
                                  " FROM MACHINE_RESULT m JOIN PROCEDURES p ON p.PD_CODE = m.MAPCODE" &
                                  " JOIN TEST_RESULT t ON t.BMC_SLNO = m.BMC_SLNO AND t.PD_CODE = m.PD_CODE AND t.TSC_PDCODESUB = m.MAPCODE" &
                                  " WHERE m.BMC_SLNO = @p0 AND m.PD_CODE = @p1 ORDER BY t.TGN_NO, m.INS_DATE, m.MR_ID", bmcSlno, pdCode)
        End Function

        ''' <summary>
        ''' The chosen machine value becomes the test's result (numeric or character by its norm type): T, or F.
        ''' </summary>
        Public Function UpdateMechineResultChanges(ByVal bmcSlno As String, ByVal pdCode As String, ByVal testPdCode As String, ByVal result As String, ByVal normType As String, ByVal smcSlno As String) As String
            Try
                Return If(SetResult(bmcSlno, pdCode, testPdCode, result, normType, " AND SMC_SLNO = @p4", smcSlno) > 0, "T", "F")
            Catch ex As Exception
                Return "F"
            End Try
        End Function

        ''' <summary>
        ''' Each chosen value (keys PdCode, BmcSlno, TestCode, NormType, Result) becomes that test's result; the group's
        ''' tests waiting for a choice become entered: T, or F.
        ''' </summary>
        Public Function UpdateMechineGroupResultChanges(ByVal values As List(Of Dictionary(Of String, String))) As String
            Try
                For Each v As Dictionary(Of String, String) In values
                    SetResult(v("BmcSlno"), v("PdCode"), v("TestCode"), v("Result"), v("NormType"), "", Nothing)
                    DbHelper.Execute("UPDATE TEST_RESULT SET TSC_ENTERED = 'Y', TSD_DATE = NOW() WHERE BMC_SLNO = @p0 AND PD_CODE = @p1 AND TSC_ENTERED = 'J'", v("BmcSlno"), v("PdCode"))
                Next
                Return "T"
            Catch ex As Exception
                Return "F"
            End Try
        End Function

        Private Shared Function SetResult(ByVal bmcSlno As String, ByVal pdCode As String, ByVal testPdCode As String, ByVal result As String, ByVal normType As String, ByVal andSample As String, ByVal smcSlno As String) As Integer
            Return DbHelper.Execute("UPDATE TEST_RESULT SET " & If(normType = "C", "TSC_RESULT", "TSN_RESULT") & " = @p3, TSC_ENTERED = 'Y', TSD_DATE = NOW()" &
                                    " WHERE BMC_SLNO = @p0 AND PD_CODE = @p1 AND TSC_PDCODESUB = @p2" & andSample, bmcSlno, pdCode, testPdCode, result, smcSlno)
        End Function

        ''' <summary>
        ''' The formula (tokens #CODE#), the name and the rounding of a procedure.
        ''' </summary>
        Public Function getProcedureFormula(ByVal pdCode As String) As DataTable
            Return DbHelper.Query("SELECT PDC_FORMULA, PDC_DESC, PDC_RESULTROUND, PDN_RESULTROUND FROM PROCEDURES WHERE PD_CODE = @p0", pdCode)
        End Function

        ''' <summary>
        ''' The bill's result of a test (its line first): the test's norm type, name and numeric result (0 when none).
        ''' No rows when the test is not in the bill.
        ''' </summary>
        Public Function GetResultForFormulaCalculation(ByVal testCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String) As DataTable
            Return DbHelper.Query("SELECT p.PDC_NORMTYPE AS TSC_NORMTYPE, p.PDC_DESC AS pdc_desc, CAST(IFNULL(t.TSN_RESULT, 0) AS DOUBLE) AS TSN_RESULT" &
                                  " FROM TEST_RESULT t JOIN PROCEDURES p ON p.PD_CODE = t.TSC_PDCODESUB" &
                                  " WHERE t.TSC_PDCODESUB = @p0 AND t.BMC_SLNO = @p1 ORDER BY t.BMC_CNT = @p2 DESC LIMIT 1", testCode, bmcSlno, bmcCnt)
        End Function

        ''' <summary>
        ''' Evaluates the arithmetic expression in process, rounds it as the formula test says, stores it as that test's
        ''' numeric result on the bill line and returns it as text; E on failure.
        ''' </summary>
        Public Function GetResultFromFormula(ByVal expression As String, ByVal formulaTestCode As String, ByVal bmcSlno As String, ByVal bmcCnt As String) As String
            Try
                Dim value As Decimal = CDec(New DataTable().Compute(expression, ""))
                Dim text As String = value.ToString(CultureInfo.InvariantCulture)
                Dim round As DataRow = getProcedureFormula(formulaTestCode).Rows(0)
                If round("PDC_RESULTROUND") = "Y" Then
                    value = Math.Round(value, CInt(round("PDN_RESULTROUND")), MidpointRounding.AwayFromZero)
                    text = value.ToString("F" & round("PDN_RESULTROUND"), CultureInfo.InvariantCulture)
                End If
                If DbHelper.Execute("UPDATE TEST_RESULT SET TSN_RESULT = @p0, TSC_ENTERED = 'Y', TSD_DATE = NOW() WHERE BMC_SLNO = @p1 AND BMC_CNT = @p2 AND TSC_PDCODESUB = @p3",
                                    value, bmcSlno, bmcCnt, formulaTestCode) = 0 Then
                    Return "E"
                End If
                Return text
            Catch ex As Exception
                Return "E"
            End Try
        End Function
    End Class
End Namespace
