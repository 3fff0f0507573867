Imports System.IO
Imports System.Threading
Imports Xunit

''' <summary>One test a job, through the form's own handlers.</summary>
Public Class JobTests

  ''' <summary>
  ''' Start on sTree finds four differences: F1 (both sexes wrong), F2 (wife male), F3 (husband
  ''' female) and F4 (male wife alone); F5 pairs male Carl with female Gina and is not counted.
  ''' </summary>
  <Fact>
  Public Sub Start_ListsFirstFamilyCountsAndLogs()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click")
    Assert.Equal(" You may correct now", oForm.tssLabel.Text)
    Assert.Equal("Total Differences found: 4", oForm.lblTotalFound.Text)
    Assert.Equal("Still open: 4", oForm.lblStillOpen.Text)
    ' The first finding is its FAM line, then one line per partner with the current SEX, the value
    ' the role calls for after "<-", and the NAME in brackets.
    Assert.Equal({"FAM @F1@", "HUSB @I1@  = SEX ""F"" <- ""M"" [ Anna /A/ ]", "WIFE @I2@  = SEX ""M"" <- ""F"" [ Bert /B/ ]"},
                 oForm.lstFinding.Items.Cast(Of String).ToArray)
    Assert.True(oForm.pnlConv.Enabled And oForm.cmdHW.Enabled And oForm.cmdModH.Enabled And oForm.cmdModW.Enabled)
    Dim sLog As String = ReadLog(oForm)
    Assert.Contains("Base: """ + GetF(oForm, "sGedFiNaO"), sLog)
    Assert.Contains(": Reading data completed", sLog)
    Assert.Contains("Total Differences found: 4", sLog)
  End Sub

  <Fact>
  Public Sub ChangeSexOfHusb_SetsMaleAndLogs()
    Dim oForm = NewForm()
    ' Two Next clicks step from F1 past F2 to F3, where only the husband (Eva, F) is wrong, so the
    ' wife button is disabled.
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdNext_Click") : Click(oForm, "CmdNext_Click")
    Assert.Equal("FAM @F3@", oForm.lstFinding.Items(0))
    Assert.False(oForm.cmdModW.Enabled)
    Click(oForm, "CmdModH_Click")
    ' aIndi holds one string per INDI record in file order, so index 4 is I5; its lines are joined
    ' by ¤, as the second case shows.
    Assert.Contains("1 SEX M", GetF(oForm, "aIndi")(4))
    Assert.True(oForm.lblOk.Visible)
    Assert.Contains("FAM @F3@ -> ""Change SEX of HUSB"" @I5@: F -> M  [ Eva /E/ ]", ReadLog(oForm))
    ' A lower-case "f" on a husband still counts, and the change rewrites that SEX line as
    ' upper-case "M".
    oForm = NewForm("0 HEAD|1 CHAR UTF-8|0 @I1@ INDI|1 SEX f|0 @F1@ FAM|1 HUSB @I1@|0 TRLR")
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdModH_Click")
    Assert.Equal("0 @I1@ INDI¤1 SEX M", GetF(oForm, "aIndi")(0))
  End Sub

  <Fact>
  Public Sub ChangeSexOfWife_SetsFemaleAndLogs()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdNext_Click")
    Assert.False(oForm.cmdModH.Enabled)
    Click(oForm, "CmdModW_Click")
    Assert.Contains("1 SEX F", GetF(oForm, "aIndi")(3))
    Assert.True(oForm.lblOk.Visible)
    Assert.Contains("FAM @F2@ -> ""Change SEX of WIFE"" @I4@: M -> F  [ Dirk /D/ ]", ReadLog(oForm))
    ' A wife with no SEX line gets "1 SEX F" appended as the record's last line.
    oForm = NewForm("0 HEAD|1 CHAR UTF-8|0 @I1@ INDI|1 NAME Bo /B/|0 @F1@ FAM|1 WIFE @I1@|0 TRLR")
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdModW_Click")
    Assert.Equal("0 @I1@ INDI¤1 NAME Bo /B/¤1 SEX F", GetF(oForm, "aIndi")(0))
  End Sub

  <Fact>
  Public Sub HusbWife_SwapsBothPartnersOrRenamesOne()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click")
    ' On F1, where each partner holds the other sex, HUSB <> WIFE swaps the two pointers.
    Assert.Equal("0 @F1@ FAM¤1 HUSB @I2@¤1 WIFE @I1@", GetF(oForm, "aFam")(0))
    Assert.True(oForm.lblOk.Visible)
    ' Three Next clicks from F1 reach F4, listed as its FAM line plus its single partner line.
    Click(oForm, "CmdNext_Click") : Click(oForm, "CmdNext_Click") : Click(oForm, "CmdNext_Click")
    Assert.Equal(2, oForm.lstFinding.Items.Count)
    Click(oForm, "CmdHW_Click")
    ' With only a male WIFE, the same button renames the tag to HUSB instead of swapping.
    Assert.Equal("0 @F4@ FAM¤1 HUSB @I6@", GetF(oForm, "aFam")(3))
    Assert.Equal("HUSB @I6@  = SEX ""M"" [ Fritz /F/ ]", oForm.lstFinding.Items(1))
    Assert.Contains("FAM @F4@ -> ""HUSB <> WIFE"" WIFE @I6@ -> HUSB @I6@  [ Fritz /F/ ]", ReadLog(oForm))
    oForm = NewForm("0 HEAD|1 CHAR UTF-8|0 @i1@ INDI|1 SEX F|0 @i2@ INDI|1 SEX M|0 @f1@ FAM|1 HUSB @i1@|1 WIFE @i2@|0 TRLR")
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click")
    Assert.Equal("0 @f1@ FAM¤1 HUSB @i2@¤1 WIFE @i1@", GetF(oForm, "aFam")(0))
  End Sub

  <Fact>
  Public Sub Next_StepsAndAutoNextSkipsFixedFamily()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdNext_Click")
    Assert.Equal("FAM @F2@", oForm.lstFinding.Items(0))
    Assert.Equal("Still open: 3", oForm.lblStillOpen.Text)
    ' With auto-next on, fixing F2 moves straight to F3 and lowers Still open from 3 to 2.
    oForm.chkAutoNext.Checked = True
    Click(oForm, "CmdModW_Click")
    Assert.Equal("FAM @F3@", oForm.lstFinding.Items(0))
    Assert.Equal("Still open: 2", oForm.lblStillOpen.Text)
    ' From F3, one Next shows F4 and the next empties the list, leaving every correction button
    ' disabled.
    Click(oForm, "CmdNext_Click") : Click(oForm, "CmdNext_Click")
    Assert.Equal(0, oForm.lstFinding.Items.Count)
    Assert.False(oForm.cmdModH.Enabled Or oForm.cmdModW.Enabled Or oForm.cmdHW.Enabled)
  End Sub

  <Fact>
  Public Sub Save_WritesResultWithHeaderNote()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click") : Click(oForm, "CmdSave_Click")
    Dim aLine() As String = File.ReadAllLines(GetF(oForm, "sGedFiNaN"))
    Assert.Equal({"0 HEAD", "1 SOUR TEST", "1 CHAR UTF-8"}, aLine.Take(3).ToArray)
    ' The save puts a NOTE and CONT pair right after the existing HEAD lines, naming the program
    ' and the source file.
    Assert.StartsWith("1 NOTE modified by ""GSP Special - CorSexHusbWife  -  V 1.0.6"" ", aLine(3))
    Assert.StartsWith("2 CONT from original file """ + GetF(oForm, "sGedFiNaO") + """ dated: ", aLine(4))
    Assert.Equal("0 @I1@ INDI", aLine(5))
    ' Index 26 is F1: five header lines plus seven INDI records of three lines each; the swapped
    ' pointers are saved.
    Assert.Equal({"0 @F1@ FAM", "1 HUSB @I2@", "1 WIFE @I1@"}, aLine.Skip(26).Take(3).ToArray)
    Assert.Equal("0 TRLR", aLine.Last)
    ' sTree has 39 lines (3 HEAD, 21 INDI, 14 FAM, 1 TRLR); the two note lines make 41.
    Assert.Equal(41, aLine.Length)
    Assert.Equal(" Modified file saved", oForm.tssLabel.Text)
    Assert.Contains("41 Total lines written to modified file", ReadLog(oForm))
  End Sub

  <Fact>
  Public Sub MoveResultUp_RefusedBeforeSaveThenSecondRun()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click") : Click(oForm, "CmdFiNaUp_Click")
    Assert.Equal(" The modified file must first be saved - then try it again", oForm.tssLabel.Text)
    Dim sResult As String = GetF(oForm, "sGedFiNaN")
    ' After the save the result becomes the source, and the new result name gains another "_shw":
    ' tree_shw.ged gives tree_shw_shw.ged.
    Click(oForm, "CmdSave_Click") : Click(oForm, "CmdFiNaUp_Click")
    Assert.Equal(sResult, GetF(oForm, "sGedFiNaO"))
    Assert.EndsWith("tree_shw_shw.ged", GetF(oForm, "sGedFiNaN"))
    Click(oForm, "CmdStart_Click")
    Assert.Equal("Total Differences found: 3", oForm.lblTotalFound.Text)
    Assert.Equal("FAM @F2@", oForm.lstFinding.Items(0))
  End Sub

  <Fact>
  Public Sub New_ClearsFileAndFindings()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdNeu_Click")
    Assert.Equal("", oForm.txtGedDatei.Text)
    Assert.Equal("", GetF(oForm, "sGedFiNaO"))
    Assert.Equal(0, oForm.lstFinding.Items.Count)
    Assert.False(oForm.pnlConv.Enabled)
    Assert.Equal(" Load a ged-file", oForm.tssLabel.Text)
  End Sub

  <Fact>
  Public Sub IniFile_RemembersLastFile()
    Dim oForm = NewForm()
    Dim sGed As String = GetF(oForm, "sGedFiNaO")
    ' The ini file is written, the form cleared, and the file's first line fed back; the restored
    ' name is expected in lower case.
    Run(oForm, "WriteIniFile") : Click(oForm, "CmdNeu_Click")
    Run(oForm, "TransIniData", CorSexHusbWife.CorSexHusbWife.Base.Get1LineIniFile(GetF(oForm, "sIniFile"), "", False))
    Assert.Equal(sGed.ToLower, GetF(oForm, "sGedFiNaO"))
  End Sub

  <Fact>
  Public Sub GermanTexts_ShownAndUsedByStart()
    Dim oForm = NewForm(boDe:=True)
    Assert.Equal("Ändere SEX von HUSB", oForm.cmdModH.Text)
    Click(oForm, "CmdStart_Click")
    Assert.Equal(" Sie können nun korrigieren", oForm.tssLabel.Text)
    Assert.Equal("Diskrepanzen gefunden: 4", oForm.lblTotalFound.Text)
  End Sub

  <Fact>
  Public Sub Edit_HandsGedFileToEditor()
    ' The recorder is set as the ged editor; its first recorded line is its argument list, the
    ' bare source path.
    Dim oForm = NewForm(), sOut As String = Nothing
    SetF(oForm, "sTxtGedEdit", NewRecorder(sOut))
    Click(oForm, "CmdTxtGedEdit_Click")
    Assert.Equal(GetF(oForm, "sGedFiNaO"), WaitRecord(sOut)(0))
  End Sub

  <Fact>
  Public Sub EditLog_HandsLogWithLinesSoFarToEditor()
    Dim oForm = NewForm(), sOut As String = Nothing
    SetF(oForm, "sLogTxtEdit", NewRecorder(sOut))
    ' Edit Log closes the log before handing it over, so the recorded copy already ends with the
    ' swap entry for F1.
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click") : Click(oForm, "CmdEditLog_Click")
    Dim aRec() As String = WaitRecord(sOut)
    Assert.Equal(GetF(oForm, "sFiLog"), aRec(0))
    Assert.StartsWith("FAM @F1@ -> ""HUSB <> WIFE"": H @I1@ + W @I2@", aRec.Last)
  End Sub

  <Fact>
  Public Sub WinMerge_RefusedBeforeSaveThenGetsSourceAndResult()
    Dim oForm = NewForm(), sOut As String = Nothing
    SetF(oForm, "sWinMergePath", NewRecorder(sOut))
    ' Before any save the result file is missing, so the compare tool is refused; after the save
    ' it gets source and result in that order.
    Click(oForm, "CmdWinMerge_Click")
    Assert.Equal(" At least 1 of both ged-files missing", oForm.tssLabel.Text)
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdSave_Click") : Click(oForm, "CmdWinMerge_Click")
    Assert.Equal(GetF(oForm, "sGedFiNaO") + " " + GetF(oForm, "sGedFiNaN"), WaitRecord(sOut)(0))
  End Sub

  <Fact>
  Public Sub Open_TakesChosenUpperCaseFileAndKeepsIt()
    Dim oForm = NewForm(), sFile As String = Path.Combine(NewDir(), "TREE.GED")
    File.Copy(GetF(oForm, "sGedFiNaO"), sFile)
    SetF(oForm, "sGedFiNaO", sFile)
    ' The timer takes the newest open form other than this one as the dialog and clicks its accept
    ' button, keeping the preset upper-case file.
    Dim oTimer As New Windows.Forms.Timer With {.Interval = 200}
    AddHandler oTimer.Tick, Sub()
                              Dim oDialog = Windows.Forms.Application.OpenForms(Windows.Forms.Application.OpenForms.Count - 1)
                              If oDialog IsNot oForm Then oTimer.Stop() : oDialog.AcceptButton.PerformClick()
                            End Sub
    oTimer.Start()
    Click(oForm, "CmdGedLade_Click")
    Assert.Equal(sFile, GetF(oForm, "sGedFiNaO"))
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdSave_Click")
    Assert.True(File.Exists(sFile))
    ' The result sits next to the source, which stays, keeping the upper-case stem and adding
    ' "_shw" and a lower-case ".ged".
    Assert.Equal(Path.Combine(Path.GetDirectoryName(sFile), "TREE_shw.ged"), GetF(oForm, "sGedFiNaN"))
    Assert.True(File.Exists(GetF(oForm, "sGedFiNaN")))
  End Sub

End Class
