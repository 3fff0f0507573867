Imports System.IO
Imports Xunit

''' <summary>The checks of the read and the save that Start and Save rest on.</summary>
Public Class ReadSaveTests

  <Fact>
  Public Sub Start_CheckedMistakeShowsItsMessageWithoutResult()
    ' Each case pairs a broken file with the start of the status message Start must show for it.
    For Each aCase In {({"1 SOUR TEST|0 TRLR", " ""0 HEAD"" line missing -> file """}),
                       ({"0 HEAD|1 CHAR UTF-8|0 @I1@ INDI|x SEX M|0 TRLR", " Line nbr. 4 ""x SEX M"" digit + tag missing"}),
                       ({"0 HEAD|1 CHAR IBMPC|0 TRLR", " Unknown CharSet ""IBMPC"" in HEAD"})}
      Dim oForm = NewForm(aCase(0))
      Click(oForm, "CmdStart_Click")
      Assert.StartsWith(aCase(1), oForm.tssLabel.Text)
      ' A rejected read writes no result and leaves the panel disabled; a second Start repeats the
      ' same message.
      Assert.False(File.Exists(GetF(oForm, "sGedFiNaN")))
      Assert.False(oForm.pnlConv.Enabled)
      Click(oForm, "CmdStart_Click")
      Assert.StartsWith(aCase(1), oForm.tssLabel.Text)
    Next
  End Sub

  <Fact>
  Public Sub Save_Twice_LeavesOneCopy()
    Dim oForm = NewForm()
    Click(oForm, "CmdStart_Click") : Click(oForm, "CmdHW_Click") : Click(oForm, "CmdSave_Click")
    ' Saving again rewrites the result rather than appending to it, so it still has 41 lines and
    ' one HEAD.
    Click(oForm, "CmdNext_Click") : Click(oForm, "CmdModW_Click") : Click(oForm, "CmdSave_Click")
    Dim aLine() As String = File.ReadAllLines(GetF(oForm, "sGedFiNaN"))
    Assert.Equal(41, aLine.Length)
    Assert.Single(aLine.Where(Function(s) s = "0 HEAD"))
  End Sub

  <Fact>
  Public Sub Start_FileOf99Lines_Reads()
    ' Two header lines, 47 two-line records and three more make 99; only F1 has a female husband,
    ' giving one difference.
    Dim sGed As String = "0 HEAD|1 CHAR UTF-8|" + String.Join("|", Enumerable.Range(1, 47).Select(Function(i) "0 @I" & i & "@ INDI|1 SEX F")) +
      "|0 @F1@ FAM|1 HUSB @I1@|0 TRLR"
    Dim oForm = NewForm(sGed)
    Click(oForm, "CmdStart_Click")
    Assert.Equal("Total Differences found: 1", oForm.lblTotalFound.Text)
    Assert.Contains("99 Total lines read", ReadLog(oForm))
  End Sub

End Class
