Imports System.IO
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
''' <summary>
''' OFB-Base.dll: the base library shared by the GSP/OFB tools. Only the members the programs call.
''' </summary>
Partial Public Class OFB_Base

  ''' <summary>
  ''' The maker's development tree: a program run from X\group\solution\project\bin\config gets X
  ''' and X\Lng. Otherwise both stay "".
  ''' </summary>
  Public Sub GetProjectDirs(ByRef ProjectAppDir As String, ByRef ProjectLngDir As String)
    Dim sDir As String = Path.GetDirectoryName(Application.ExecutablePath)
    ProjectAppDir = "" : ProjectLngDir = ""
    sDir = Path.GetDirectoryName(sDir)
    If sDir Is Nothing OrElse Path.GetFileName(sDir).ToLower <> "bin" Then Exit Sub
    For i = 1 To 4
      sDir = Path.GetDirectoryName(sDir)
      If String.IsNullOrEmpty(sDir) Then Exit Sub
    Next
    ProjectAppDir = sDir : ProjectLngDir = Path.Combine(sDir, "Lng")
  End Sub

  Public Function GetCommandLineArgs() As String()
    Return Environment.GetCommandLineArgs.Skip(1).ToArray
  End Function

  ''' <summary>
  ''' The ini folder is the user folder, created when missing, else the program folder. The
  ''' language file follows the current UI culture.
  ''' </summary>
  Public Sub DefineDirs_Lng(sAppDir As String, sUsrDir As String, ProjectAppDir As String, ProjectLngDir As String,
                            ByRef sIniDir As String, ByRef sLngDir As String, ByRef boIniUsrDir As Boolean,
                            ByRef sGedLng() As String, cLngTyp As Char)
    Try
      Directory.CreateDirectory(sUsrDir)
      sIniDir = sUsrDir : boIniUsrDir = True
    Catch ex As Exception
      sIniDir = sAppDir : boIniUsrDir = False
    End Try
    sLngDir = IIf(ProjectLngDir <> "" AndAlso Directory.Exists(ProjectLngDir), ProjectLngDir, sAppDir)
    sGedLng(0) = IIf(Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de", "ged-de.lng", "ged-en.lng")
  End Sub

  ''' <summary>
  ''' BaseSetting.ini holds one value per line: ged editor, log editor, base folder.
  ''' </summary>
  Public Sub GetBaseSetting(sIniDir As String, sAppDir As String, ByRef sTxtGedEdit As String,
                            ByRef sLogTxtEdit As String, ByRef sBaseDir As String, iMode As Integer)
    Dim sFile As String = Path.Combine(sIniDir, "BaseSetting.ini"), aLines() As String = {}
    If Not File.Exists(sFile) Then sFile = Path.Combine(sAppDir, "BaseSetting.ini")
    If File.Exists(sFile) Then aLines = File.ReadAllLines(sFile, Encoding.Default)
    sTxtGedEdit = If(aLines.Length > 0 AndAlso aLines(0).Trim <> "", aLines(0).Trim, "notepad.exe")
    sLogTxtEdit = If(aLines.Length > 1 AndAlso aLines(1).Trim <> "", aLines(1).Trim, "notepad.exe")
    If aLines.Length > 2 AndAlso aLines(2).Trim <> "" Then sBaseDir = aLines(2).Trim
  End Sub

  ''' <summary>
  ''' The first line of sIniFile, else of sAltFile; ChrW(0) when neither exists.
  ''' </summary>
  Public Function Get1LineIniFile(sIniFile As String, sAltFile As String, boUtf8 As Boolean) As String
    Dim sFile As String = IIf(File.Exists(sIniFile), sIniFile, sAltFile)
    If Not File.Exists(sFile) Then Return ChrW(0)
    Using oFiR As StreamReader = FileOpen4Read(sFile, boUtf8)
      Return If(oFiR.ReadLine, "")
    End Using
  End Function

  Public Function InsDat(sText As String, s1 As String, s2 As String, s3 As String, s4 As String) As String
    Return sText.Replace("%1", s1).Replace("%2", s2).Replace("%3", s3).Replace("%4", s4)
  End Function

  ''' <summary>
  ''' sPath when it fits iWidth, else with the folders after the first replaced by "..." one by one.
  ''' </summary>
  Public Function BuildShortPath(sPath As String, iWidth As Integer, oFont As Font) As String
    If String.IsNullOrEmpty(sPath) Then Return ""
    Dim cSep As Char = IIf(sPath.Contains("\"), "\"c, "/"c)
    Dim aPart As New List(Of String)(sPath.Split(cSep)), sShort As String = sPath
    While TextRenderer.MeasureText(sShort, oFont).Width > iWidth AndAlso aPart.Count > 2
      aPart.RemoveAt(1)
      sShort = aPart(0) + cSep + "..." + cSep + String.Join(cSep, aPart.Skip(1))
    End While
    Return sShort
  End Function

  Public Sub EditFile(sFile As String, sProgram As String, sCaption As String, sMsg As String)
    Try
      Process.Start(sProgram, """" + sFile + """")
    Catch ex As Exception
      MessageBox.Show(InsDat(sMsg, "EditFile", sProgram + " " + sFile, "", "") + ex.Message, sCaption,
                      MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Function GetEncoding(boUtf8 As Boolean) As Encoding
    Return IIf(boUtf8, New UTF8Encoding(False), Encoding.Default)
  End Function

  ''' <summary>
  ''' Appends; a caller that wants a new file deletes the old one first.
  ''' </summary>
  Public Function FileOpen4Write(sFile As String, boUtf8 As Boolean) As StreamWriter
    Return New StreamWriter(sFile, True, GetEncoding(boUtf8))
  End Function

  Public Function FileOpen4Read(sFile As String, boUtf8 As Boolean) As StreamReader
    Return New StreamReader(sFile, GetEncoding(boUtf8))
  End Function

  ''' <summary>
  ''' From the HEAD record: CHAR gives bCharset 0 UTF-8, 1 ANSI, 2 ANSEL, 3 ASCII, 9 other or
  ''' missing; SOUR gives the source system.
  ''' </summary>
  Public Sub GetHeadData(sFile As String, ByRef bCharset As Byte, ByRef sCharSet As String, ByRef sSourSys As String)
    Dim sTxt As String
    bCharset = 9 : sCharSet = "" : sSourSys = ""
    Using oFiR As StreamReader = FileOpen4Read(sFile, False)
      sTxt = oFiR.ReadLine : sTxt = oFiR.ReadLine
      While sTxt IsNot Nothing AndAlso Not sTxt.TrimStart.StartsWith("0")
        sTxt = sTxt.Trim
        If sTxt.StartsWith("1 CHAR ") Then
          sCharSet = sTxt.Substring(7).Trim
          Select Case sCharSet.ToUpper
            Case "UTF-8", "UTF8" : bCharset = 0
            Case "ANSI" : bCharset = 1
            Case "ANSEL" : bCharset = 2
            Case "ASCII" : bCharset = 3
          End Select
        ElseIf sTxt.StartsWith("1 SOUR ") Then
          sSourSys = sTxt.Substring(7).Trim
        End If
        sTxt = oFiR.ReadLine
      End While
    End Using
  End Sub

  Public Function GetLinesOfFile(sFile As String) As Long
    Dim iCnt As Long = 0
    Using oFiR As StreamReader = FileOpen4Read(sFile, False)
      While oFiR.ReadLine IsNot Nothing : iCnt += 1 : End While
    End Using
    Return iCnt
  End Function

  Public Function ConvAL2SA(aList As ArrayList) As String()
    Return aList.ToArray(GetType(String))
  End Function

  ''' <summary>
  ''' The @xref@ of a level-0 line, "0 @I1@ INDI" gives "@I1@"; "" when there is none.
  ''' </summary>
  Public Function GetIdNo0(sLine As String) As String
    Dim aPart() As String = sLine.Split(" "c)
    If aPart.Length > 1 AndAlso aPart(1).Length > 2 AndAlso aPart(1).StartsWith("@") AndAlso aPart(1).EndsWith("@") Then Return aPart(1)
    Return ""
  End Function

  Public Sub HeaderAddInfoA(aBuff As ArrayList, sInfo1 As String, sInfo2 As String)
    aBuff.Add("1 NOTE " + sInfo1) : aBuff.Add("2 CONT " + sInfo2)
  End Sub

  ''' <summary>
  ''' Sorts aIds as ArrayList.BinarySearch expects. iMap(0, k) is the original index of the k-th
  ''' sorted id, iMap(1, i) the sorted position of original index i.
  ''' </summary>
  Public Sub PrepRecIdData(aIds As ArrayList, ByRef iMap(,) As Integer)
    Dim aKey() As Object = aIds.ToArray, iIdx(aIds.Count - 1) As Integer
    For i = 0 To iIdx.Length - 1 : iIdx(i) = i : Next
    Array.Sort(aKey, iIdx, Collections.Comparer.Default)
    ReDim iMap(1, aIds.Count - 1)
    For k = 0 To iIdx.Length - 1
      iMap(0, k) = iIdx(k) : iMap(1, iIdx(k)) = k
    Next
    aIds.Clear() : aIds.AddRange(aKey)
  End Sub

End Class
