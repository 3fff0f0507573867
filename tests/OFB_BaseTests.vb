Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>The rules of OFB_Base that the jobs rest on.</summary>
Public Class OFB_BaseTests
  ''' <summary>
  ''' OFB_Base as shown keeps no fields, so one instance serves every test.
  ''' </summary>
  Private ReadOnly Base As New OFB_Base.OFB_Base

  <Fact>
  Public Sub GetIdNo0_KeepsAtSignsOrGivesEmpty()
    Assert.Equal("@I12@", Base.GetIdNo0("0 @I12@ INDI"))
    ' "0 HEAD" splits into two parts, and "HEAD" has no at signs, so the result is empty.
    Assert.Equal("", Base.GetIdNo0("0 HEAD"))
    Assert.Equal("", Base.GetIdNo0("0 TRLR"))
  End Sub

  <Fact>
  Public Sub PrepRecIdData_SortsForBinarySearchAndMapsBothWays()
    ' iMap only needs to exist here; PrepRecIdData ReDims it to two rows of aIds.Count columns.
    Dim aIds As New ArrayList({"@I3@", "@I10@", "@I1@", "@I2@"}), iMap(1, 0) As Integer
    Base.PrepRecIdData(aIds, iMap)
    ' The expected order comes from ArrayList.Sort with its default comparer, so the test holds
    ' however "@" and digits compare.
    Dim aSorted As New ArrayList({"@I3@", "@I10@", "@I1@", "@I2@"}) : aSorted.Sort()
    Assert.Equal(aSorted.ToArray, aIds.ToArray)
    ' "@I3@" started at index 0 and "@I1@" at index 2; BinarySearch finds each in the sorted list
    ' and row 0 maps it back.
    Assert.Equal(0, iMap(0, aIds.BinarySearch("@I3@")))
    Assert.Equal(2, iMap(0, aIds.BinarySearch("@I1@")))
    ' Rows 0 and 1 are inverse maps: sorting an original index and mapping back gives that index
    ' again.
    For i = 0 To 3 : Assert.Equal(i, iMap(0, iMap(1, i))) : Next
  End Sub

  <Fact>
  Public Sub GetHeadData_GivesCharsetCodeAndSource()
    Dim sFile As String = Path.Combine(NewDir(), "h.ged"), bCharset As Byte, sCharSet As String = "", sSourSys As String = ""
    ' Each known name gives its code; IBMPC matches no Case, so bCharset keeps 9 while sCharSet
    ' still holds the raw text.
    For Each aCase In {({"UTF-8", "0"}), ({"UTF8", "0"}), ({"ANSI", "1"}), ({"ANSEL", "2"}), ({"ASCII", "3"}), ({"IBMPC", "9"})}
      File.WriteAllLines(sFile, {"0 HEAD", "1 SOUR FTM", "1 CHAR " + aCase(0), "0 TRLR"})
      Base.GetHeadData(sFile, bCharset, sCharSet, sSourSys)
      Assert.Equal(CByte(aCase(1)), bCharset) : Assert.Equal(aCase(0), sCharSet)
    Next
    Assert.Equal("FTM", sSourSys)
    ' The scan stops at the first level-0 line after HEAD, so the CHAR under the NOTE record is
    ' never read.
    File.WriteAllLines(sFile, {"0 HEAD", "1 SOUR FTM", "0 @N1@ NOTE", "1 CHAR UTF-8"})
    Base.GetHeadData(sFile, bCharset, sCharSet, sSourSys)
    Assert.Equal(9, bCharset)
  End Sub

  <Fact>
  Public Sub InsDat_ReplacesPlaceholders()
    ' Each placeholder is replaced on its own, so reversed order in the text gives reversed
    ' values.
    Assert.Equal("d c b a", Base.InsDat("%4 %3 %2 %1", "a", "b", "c", "d"))
  End Sub

  <Fact>
  Public Sub BuildShortPath_FitsOrDropsMiddleFolders()
    Dim oFont As New Font("Arial", 8), sPath As String = "C:\Users\Someone\Documents\Genealogy\Family\tree.ged"
    Assert.Equal("", Base.BuildShortPath("", 100, oFont))
    Assert.Equal(sPath, Base.BuildShortPath(sPath, 2000, oFont))
    Dim sShort As String = Base.BuildShortPath(sPath, 150, oFont)
    ' At 150 pixels the folders after "C:" are dropped from the front until the text fits; Family
    ' and the file name remain.
    Assert.StartsWith("C:\...\", sShort) : Assert.EndsWith("\Family\tree.ged", sShort)
    Assert.True(TextRenderer.MeasureText(sShort, oFont).Width <= 150)
  End Sub

  <Fact>
  Public Sub FileOpen4Write_Appends()
    Dim sFile As String = Path.Combine(NewDir(), "a.log")
    For Each sTxt In {"one", "two"}
      ' Each Using closes its writer, and the second open appends, because FileOpen4Write never
      ' truncates.
      Using oFiW = Base.FileOpen4Write(sFile, True) : oFiW.WriteLine(sTxt) : End Using
    Next
    Assert.Equal({"one", "two"}, File.ReadAllLines(sFile))
  End Sub

  <Fact>
  Public Sub Get1LineIniFile_FallsBackThenGivesChr0()
    Dim sDir As String = NewDir(), sIni As String = Path.Combine(sDir, "a.ini"), sAlt As String = Path.Combine(sDir, "b.ini")
    ' With neither file present the result is ChrW(0); with only the alternative file, its first
    ' line.
    Assert.Equal(ChrW(0), Base.Get1LineIniFile(sIni, sAlt, False))
    File.WriteAllLines(sAlt, {"alt¤", "x"})
    Assert.Equal("alt¤", Base.Get1LineIniFile(sIni, sAlt, False))
    File.WriteAllLines(sIni, {"ini¤"})
    Assert.Equal("ini¤", Base.Get1LineIniFile(sIni, sAlt, False))
  End Sub

  <Fact>
  Public Sub DefineDirs_Lng_ChoosesLanguageAndIniFolder()
    Dim sApp As String = NewDir(), sUsr As String = Path.Combine(NewDir(), "GedcomSerPro")
    Dim sIniDir As String = "", sLngDir As String = "", boIniUsrDir As Boolean, sGedLng() As String = {""}
    Dim oCulture As CultureInfo = Thread.CurrentThread.CurrentUICulture
    Try
      Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
      Base.DefineDirs_Lng(sApp, sUsr, "", "", sIniDir, sLngDir, boIniUsrDir, sGedLng, "g"c)
      Assert.Equal("ged-de.lng", sGedLng(0))
      Assert.True(boIniUsrDir And Directory.Exists(sUsr)) : Assert.Equal(sUsr, sIniDir) : Assert.Equal(sApp, sLngDir)
      Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
      ' An empty user folder makes CreateDirectory throw, so the ini folder falls back to the
      ' program folder and boIniUsrDir is False.
      Base.DefineDirs_Lng(sApp, "", "", sApp, sIniDir, sLngDir, boIniUsrDir, sGedLng, "g"c)
      Assert.Equal("ged-en.lng", sGedLng(0))
      Assert.False(boIniUsrDir) : Assert.Equal(sApp, sIniDir)
    Finally
      Thread.CurrentThread.CurrentUICulture = oCulture
    End Try
  End Sub

  <Fact>
  Public Sub GetBaseSetting_ReadsLinesOrDefaults()
    Dim sDir As String = NewDir(), sGedEdit As String = "", sLogEdit As String = "", sBaseDir As String = "C:\"
    ' No BaseSetting.ini in either folder: both editors default to notepad.exe and sBaseDir keeps
    ' its value.
    Base.GetBaseSetting(sDir, sDir, sGedEdit, sLogEdit, sBaseDir, 0)
    Assert.Equal({"notepad.exe", "notepad.exe", "C:\"}, {sGedEdit, sLogEdit, sBaseDir})
    File.WriteAllLines(Path.Combine(sDir, "BaseSetting.ini"), {"gedit", "", "/data"})
    ' A blank second line falls back to notepad.exe, while the third line replaces the base
    ' folder.
    Base.GetBaseSetting(sDir, "", sGedEdit, sLogEdit, sBaseDir, 0)
    Assert.Equal({"gedit", "notepad.exe", "/data"}, {sGedEdit, sLogEdit, sBaseDir})
  End Sub

End Class
