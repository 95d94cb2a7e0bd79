''' <summary>
''' Machine-interface values (one test, a group) and formula results, on the seed bills B03xx.
''' </summary>
Public Class MachineTests

    ''' <summary>
    ''' Runs the machine-value and formula methods in process on bills B0301 to B0306 and reads the
    ''' outcome back from TEST_RESULT through Db. Tests that store a value call ResetDatabase first.
    ''' The ones that expect F or an error message skip it and check instead that nothing was
    ''' entered.
    ''' </summary>
    <Theory>
    <InlineData("HB01", "S0301", "N", "12.8", "13.9", "CAST(TSN_RESULT AS DOUBLE)")>
    <InlineData("HBSA", "S0302", "C", "Non Reactive", "Reactive", "TSC_RESULT")>
    Public Sub MachineValuesListedAndTheChosenOneBecomesTheResult(test As String, sample As String, normType As String, oldest As String, newest As String, column As String)
        ResetDatabase()
        SignIn("U01")
        Dim html As String = LR_ResultVerificationHome.DrawMachineValues("B0301", test, test, sample)
        ' The oldest value must appear, and before the newest: a missing oldest gives -1, which is
        ' below the range's floor of 0.
        Dim first As Integer = html.IndexOf("data-NormType='" & normType & "' data-Result='" & oldest & "'")
        Assert.InRange(first, 0, html.IndexOf("data-Result='" & newest & "'"))
        Assert.Equal("T", LR_ResultVerificationHome.UpdateMechineResultChanges("B0301", test, test, oldest, normType, sample))
        ' CONCAT joins the stored result and the entered flag, so "12.8" and "Y" give "12.8Y".
        ' Numeric results are cast to DOUBLE so the text compares with the value as passed.
        Assert.Equal(oldest & "Y", Db("SELECT CONCAT(" & column & ", TSC_ENTERED) FROM TEST_RESULT WHERE BMC_SLNO = 'B0301' AND TSC_PDCODESUB = '" & test & "'"))
    End Sub

    <Fact>
    Public Sub MachineValueForATestNotInTheSampleAnswersF()
        SignIn("U01")
        ' S0302 is HBSA's sample in the theory above, so offering an HB01 value under it answers
        ' F. Nothing should be written, hence no reset.
        Assert.Equal("F", LR_ResultVerificationHome.UpdateMechineResultChanges("B0301", "HB01", "HB01", "12.8", "N", "S0302"))
    End Sub

    <Fact>
    Public Sub GroupMachineValuesListedPerTestAndTheChosenOnesBecomeTheResults()
        ResetDatabase()
        SignIn("U01")
        Dim html As String = LR_ResultVerificationHome.DrawMachineGroupResult("B0302", "LIPD")
        Assert.InRange(html.IndexOf("Total Cholesterol"), 0, html.IndexOf("HDL Cholesterol"))
        ' The two spaces between the attributes are part of the expected markup; CHOL's 198 must
        ' come before its 205.
        Assert.InRange(html.IndexOf("data-TestCode='CHOL'  data-NormType='N' data-Result='198'"), 0, html.IndexOf("data-Result='205'"))
        Assert.Contains("Triglycerides", html)
        Assert.DoesNotContain("LDL", html)
        ' pick builds one chosen row of the LIPD group on B0302, all with NormType N.
        Dim pick = Function(t As String, r As String) Param("PdCode", "LIPD", "BmcSlno", "B0302", "TestCode", t, "NormType", "N", "Result", r)
        Dim chosen As New List(Of Dictionary(Of String, String)) From {pick("CHOL", "205"), pick("HDLC", "48"), pick("TRIG", "150")}
        Assert.Equal("T", LR_ResultVerificationHome.UpdateMechineGroupResultChanges(chosen))
        ' Rows follow TGN_NO. LDLC got no value, so IFNULL turns its NULL result into an empty
        ' string and only its flag N shows, giving "LDLCN".
        Assert.Equal("CHOL205Y,HDLC48Y,TRIG150Y,LDLCN", Db("SELECT GROUP_CONCAT(TSC_PDCODESUB, IFNULL(CAST(TSN_RESULT AS DOUBLE), ''), TSC_ENTERED ORDER BY TGN_NO) FROM TEST_RESULT WHERE BMC_SLNO = 'B0302'"))
    End Sub

    <Fact>
    Public Sub FormulaCalculatesFromTheThreeTestsAndStoresTheResult()
        ResetDatabase()
        SignIn("U01")
        ' The answer keeps one decimal, "120.0", while the stored DOUBLE reads back as 120.
        Assert.Equal("120.0", LR_ResultVerificationHome.FormulaCalculation(Param("BmcCnt", "1", "BmcSlno", "B0303", "TestPdCode", "LDLC")))
        Assert.Equal("120Y", Db("SELECT CONCAT(CAST(TSN_RESULT AS DOUBLE), TSC_ENTERED) FROM TEST_RESULT WHERE BMC_SLNO = 'B0303' AND TSC_PDCODESUB = 'LDLC'"))
    End Sub

    <Theory>
    <InlineData("B0304", "1", "LDLC", "C HDL Cholesterol Result Not Found !")>
    <InlineData("B0305", "1", "LDLC", "C Triglycerides Procedure Not Found in the Bill !")>
    <InlineData("B0306", "2", "HBSI", "C HBsAg Is Not Numeric Type !")>
    Public Sub FormulaSaysWhyATokenHasNoNumericResult(bill As String, cnt As String, test As String, message As String)
        SignIn("U01")
        ' Each message starts with "C " and names the token that failed: a missing result, a
        ' procedure not on the bill, or a character test used as a number.
        Assert.Equal(message, LR_ResultVerificationHome.FormulaCalculation(Param("BmcCnt", cnt, "BmcSlno", bill, "TestPdCode", test)))
        ' TSC_ENTERED staying N shows that a failed formula stores nothing.
        Assert.Equal("N", Db("SELECT TSC_ENTERED FROM TEST_RESULT WHERE BMC_SLNO = '" & bill & "' AND TSC_PDCODESUB = '" & test & "'"))
    End Sub
End Class
