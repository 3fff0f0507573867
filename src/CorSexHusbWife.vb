' Checks every FAM record of a GEDCOM file: the person linked as HUSB should have SEX "M" and the
' person linked as WIFE should have SEX "F". The user then works through the mismatches one family
' at a time, either correcting a person's SEX or swapping and reassigning the HUSB and WIFE links.
' CmdStart calls ReadGedData, which runs ReadHeaderData and then ReadGedBase to count records and
' size the arrays. It then buffers each record into aHead, aIndi, aFam or aOthr and extracts the
' fields into sDaI and sDaF. PrepIndiFamRela links families to persons, and CheckSexFM fills the
' aFamErr queue that FillLiBoErr shows. Each change edits the cached record text and is logged,
' and WriteGedNew writes the records, grouped by type, to a separate "_shw.ged" file.
Imports System.IO
Public Class CorSexHusbWife
  ''' <summary>
  ''' Shared helper object; every directory, license, file-open, path-shortening and header call in
  ''' this form goes through it.
  ''' </summary>
  Public Shared Base As New OFB_Base.OFB_Base      ' New Class OFB-Base.dll
  Const TestLic As Boolean = True ' If TestLic is True it needs a Lizenz file
  ''' <summary>
  ''' Passed as the second argument to Base.GetLizenz in CorSexHusbWife_Load.
  ''' </summary>
  Const xDat = "999999" ' Gültig bis 
  Const PgmVers = "1.0.6"  '21.04.12   Basis alpha; 28.09.15   Start Beta; 
                           '27.10.15 Beta  //  05.11.15 rc //
                           '16.01.16 1.0.0 //  01.02.17 Zeilen löschen   //
                           '21.04.19 Prg.-Dir //  Neuer Stil  //  neue Lizenz-Vfg.  //

#Region "Declarations"
  ' These data must enhanced
  Dim sAppDir As String = Application.ExecutablePath, sUsrDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ProjectLngDir As String = "", ProjectAppDir As String = "", sBaseDir As String = "C:\"
  Dim ReadOnly sPgmName As String = "CorSexHusbWife"
  Dim sIniDir As String = ""
  Dim sIniFile As String
  Dim boIniUsrDir As Boolean
  Dim sWinMergePath As String
  Dim sLngDir As String
  ''' <summary>
  ''' sGedFiNaO is the input ged path and sGedFiNaN the result path derived from it by GetFileNames;
  ''' both are empty until a file is chosen.
  ''' </summary>
  Dim sGedLng() As String = {"ged-de.lng"}, sTxtGedEdit, sLogTxtEdit As String, sGedFiNaO As String = ""
  Dim sGedFiNaN As String = "", sFiLog As String
  Dim ReadOnly sIniFiNa As String = "\" + sPgmName + ".ini"
  Dim bCharset As Byte          ' 9 = unbekannt
  Dim sCharSet As String        ' HEADer CHARSET Info 
  Dim sSourSys As String        ' HEADer SOURCE SYSTEM
  ''' <summary>
  ''' Set from bCharset in ReadHeaderData (0 gives True) and used for every read of the input, every
  ''' write of the result and every open of the log.
  ''' </summary>
  Dim boUtf8RW As Boolean       ' True = UTF-8, False = ANSII      
  ''' <summary>
  ''' iCntGedO is the line count of the input file, used as the progress maximum; iCntGedN counts
  ''' the lines written by GedAus; iCntGed is the running counter of the read loops.
  ''' </summary>
  Dim iCntGedO, iCntGedN, iCntGed As Long ' ged file record - zeilen
  Const iStep As Integer = 100      ' For-Next Schleifenzähler
  Dim aBuff As New ArrayList        ' holds all lines of a record
  ''' <summary>
  ''' Upper bounds of the first dimension of the three field tables below. sDaI rows are 0 id
  ''' without "@", 1 SEX in upper case, 2 NAME, 3 SEX expected by CheckSexFM. sDaF rows are 0 family
  ''' id, 1 HUSB reference, 2 WIFE reference. iDaF rows are 0 own index+1, 1 husband's aIndi
  ''' index+1, 2 wife's aIndi index+1.
  ''' </summary>
  Dim ReadOnly bsDaI As Integer = 3, bsDaF As Integer = 2, biDaF As Integer = 2                  ' Anz max index
  ''' <summary>
  ''' The As String applies to all three arrays, so iDaF stores its numbers as text and the
  ''' arithmetic and comparisons on it depend on implicit conversion. Column n of sDaI belongs to
  ''' aIndi(n), and column n of sDaF and iDaF belongs to aFam(n).
  ''' </summary>
  Dim sDaI(bsDaI, 0), sDaF(bsDaF, 0), iDaF(biDaF, 0) As String ' die aufbereiteten Daten
  Dim iAnzI, iAnzF, iAnzFind, iAnzDone As Integer
  Dim aIndi As New ArrayList        ' holds all INDI records
  Dim aFam As New ArrayList         ' holds all FAM records
  Dim aHead As New ArrayList        ' holds all HEAD lines + TRLR line
  Dim aOthr As New ArrayList        ' holds all other records
  ''' <summary>
  ''' aIndiId(n) and aFamId(n) are the ids from the first line of aIndi(n) and aFam(n), added in the
  ''' same step so the indices stay parallel.
  ''' </summary>
  Dim aIndiId As New ArrayList        ' holds all INDI Ids
  Dim aFamId As New ArrayList        ' holds all FAM Ids
  ''' <summary>
  ''' Queue of aFam indices that still have a mismatch, in file order; element 0 is the family
  ''' currently shown, and NextDiscr drops it.
  ''' </summary>
  Dim aFamErr As New ArrayList      ' all FAM indices with SEX errors
  ''' <summary>
  ''' Filled by Base.PrepRecIdData; PrepIndiFamRela reads iIndi(0, k) as the aIndi index of the k-th
  ''' entry in the sorted id list.
  ''' </summary>
  Dim iIndi(1, 0) As Integer        ' Husb/Wife Id - ArrayNr Zuweisung
  Dim boGedOk As Boolean, boGedSaved As Boolean = True
  ''' <summary>
  ''' When True, FillLiBoErr moves on to the next family by itself once the shown one has no pending
  ''' change.
  ''' </summary>
  Dim boAuto As Boolean     ' Sprung auf nächsten Fehler
  ''' <summary>
  ''' True until the first change of a run writes the lMs(39) heading to the log, so the heading
  ''' appears once per run.
  ''' </summary>
  Dim boTopLine As Boolean
  Dim oFiR As StreamReader
  Dim oFiW As StreamWriter
  Dim oFiLog As StreamWriter
  Dim sTxt As String               ' die gerade aktuell behandelte ged-Zeile
  Dim iAnzLiBo As Byte  ' Anz Items in lstBox-Anzeige
  ''' <summary>
  ''' Message texts filled by GetLngData in German or English; indices 0 to 43 are used, and the
  ''' texts with %1 and %2 are filled through Base.InsDat.
  ''' </summary>
  Dim lMs(43) As String  ' Nachrichtentexte

#End Region

  ''' <summary>
  ''' Startup order matters: directories first, then the language texts, which the license messages
  ''' need, then the license check, which may end the process. The ini file name comes next, and a
  ''' ged file given on the command line replaces the one stored in the ini file.
  ''' </summary>
  Private Sub CorSexHusbWife_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    Dim sIniDat As String = "", sGedDat As String = "", sPrgDir As String = "", sxDat As String = ""
    sWinMergePath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + "\WinMerge\WinMergeU.exe"
    ' +++++    Ablauf- u. Lizenz-Information  +++++
    Base.GetProjectDirs(ProjectAppDir, ProjectLngDir)
    sAppDir = Path.GetDirectoryName(sAppDir)

    ' +++++    check parameters  +++++
    For Each sFlNa As String In Base.GetCommandLineArgs
      ' Only this branch lower-cases the text before the test; the unquoted test below is
      ' case-sensitive, so "TREE.GED" without quotes falls through to sxDat.
      If sFlNa.ToLower.EndsWith(".ged""") Then
        sGedDat = sFlNa.Trim.Trim(""""c)
      ElseIf sFlNa.EndsWith(".ged") Then
        sGedDat = sFlNa.Trim
      ElseIf sFlNa.EndsWith("\""") Then ' Verzeichnis mit IniFile
        sPrgDir = sFlNa.Trim.Trim(""""c).Trim("\"c)
      Else ' Others
        sxDat += sFlNa.Trim.Replace("-", "/")
      End If
    Next
    ' A given program directory replaces the executable's directory only if it exists, and that
    ' choice decides where OFB.exe is looked for next.
    If Directory.Exists(sPrgDir) Then sAppDir = sPrgDir
    ' The user data folder is the application data folder plus "\OFB" when OFB.exe sits in the
    ' program directory, otherwise plus "\GedcomSerPro".
    sUsrDir &= IIf(File.Exists(sAppDir + "\OFB.exe"), _
                           "\OFB", "\GedcomSerPro") 'New(OFB), Old(GSP)
    Base.DefineDirs_Lng(sAppDir, sUsrDir, ProjectAppDir, ProjectLngDir,
         sIniDir, sLngDir, boIniUsrDir, sGedLng, "g"c)
    sIniFile = sIniDir + sIniFiNa
    ' +++++ Init section +++++
    cmdGedLade.Focus()
    ' German texts are chosen when the first language file name contains "-de.", for example
    ' "ged-de.lng"; every other name gives English.
    GetLngData(sGedLng(0).IndexOf("-de.") > -1)
    lblTotalFound.Text = lMs(37)
    lblStillOpen.Text = lMs(38)

    ' A result of 0 lets the program run and adds sxDat, or the "not licensed" text when sxDat is
    ' empty, to the title. A result of 1 and any other value each show a message and stop the
    ' process with End, so nothing after this point runs without a 0.
    Select Case Base.GetLizenz(sxDat, xDat, True, {sIniDir, sAppDir})
      Case Is = 0
        Text &= "  -  " & IIf(sxDat = "", lMs(41), sxDat)
      Case Is = 1
        MessageBox.Show(lMs(3), lMs(4), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End
      Case Else
        MessageBox.Show(lMs(5), lMs(4), MessageBoxButtons.OK, MessageBoxIcon.Error) ' No license !!
        End
    End Select
    Base.GetBaseSetting(sIniDir, sAppDir, sTxtGedEdit, sLogTxtEdit, sBaseDir, 0)
    ' +++++ Start program-individual code +++++
    lblVersion.Text = "Version: " + PgmVers
    sFiLog = ""

    ' Called after GetLngData because TransIniData resets form fields. The file stored in the ini
    ' file is only a default, which the next lines may replace.
    TransIniData(Base.Get1LineIniFile(sIniFile, sAppDir + sIniFiNa, False))
    WriteTss("")
    ' The command-line file is lower-cased before use, so the derived result and log names are
    ' lower-case as well.
    If sGedDat.Length > 0 AndAlso File.Exists(sGedDat) Then sGedFiNaO = sGedDat.ToLower
    If sGedFiNaO.Length > 0 Then
      If File.Exists(sGedFiNaO) AndAlso sGedFiNaO.EndsWith(".ged") Then
        GetFileNames()
      Else
        WriteTss(lMs(0))
        txtGedDatei.BackColor = Color.Pink
      End If
    Else
      WriteTss(lMs(2))
    End If
    pnlConv.Enabled = True
  End Sub

  ''' <summary>
  ''' Reads the one-line ini format that WriteIniFile writes: the ged path followed by "¤". For
  ''' example "c:\x\tree.ged¤" gives "c:\x\tree.ged". Text that is empty or starts with a NUL char
  ''' leaves the file name empty after InitFormData.
  ''' </summary>
  Private Sub TransIniData(sTxt As String)
    InitFormData()
    If sTxt.Length > 0 AndAlso sTxt.Chars(0) <> ChrW(0) Then ' alte Version
      ' Appending "¤¤" makes sure Split returns at least three fields, so sA(0) exists even for
      ' text without a separator.
      Dim sA() = (sTxt & "¤¤").Split("¤"c)
      sGedFiNaO = sA(0).ToLower
    End If
  End Sub

  ''' <summary>
  ''' Clears both file names, the result label and the findings list, and disables pnlConv. Callers
  ''' that need a file must set sGedFiNaO again and call GetFileNames afterwards.
  ''' </summary>
  Private Sub InitFormData()
    sGedFiNaO = "" : sGedFiNaN = ""
    txtGedDatei.Text = "" : lblGedFileNew.Text = ""
    pnlConv.Enabled = False
    iAnzLiBo = 0 : lstFinding.Items.Clear()
  End Sub

  ''' <summary>
  ''' Overwrites the ini file with just the current input path and the "¤" end mark that
  ''' TransIniData splits on; if the file cannot be opened, a message is shown and nothing is
  ''' written.
  ''' </summary>
  Private Sub WriteIniFile()
    Dim oIniW As StreamWriter
    Try
      oIniW = New StreamWriter(sIniFile, False, System.Text.Encoding.Default)
    Catch ex As Exception
      MessageBox.Show(Base.InsDat(lMs(6), "WriteIniFile", "New Streamwriter", "", "") + vbCrLf + _
           ex.Message + vbCrLf + lMs(7), _
           lMs(8), MessageBoxButtons.OK, MessageBoxIcon.Error)
      Exit Sub
    End Try
    oIniW.WriteLine(sGedFiNaO + "¤")
    oIniW.Close()
  End Sub

  Private Sub GetFileNames()
    txtGedDatei.Text = Base.BuildShortPath(sGedFiNaO, txtGedDatei.Width, txtGedDatei.Font)
    ' The extension, in whatever case, is replaced by "_shw.ged". Example: "c:\x\tree.ged" gives
    ' "c:\x\tree_shw.ged" and log "c:\x\tree.ged_shw.log"; "c:\x\TREE.GED" gives "c:\x\TREE_shw.ged".
    sGedFiNaN = Path.ChangeExtension(sGedFiNaO, Nothing) + "_shw.ged"
    lblGedFileNew.Text = Base.BuildShortPath(sGedFiNaN, lblGedFileNew.Width, lblGedFileNew.Font)
    sFiLog = sGedFiNaO + "_shw.log"
  End Sub

#Region "Menu, Command and List Events"
  Private Sub CmdTxtGedEdit_Click(sender As Object, e As EventArgs) Handles cmdTxtGedEdit.Click
    Base.EditFile(sGedFiNaO, sTxtGedEdit, lMs(8), lMs(6) + vbCrLf)
  End Sub

  Private Sub CmdEditTxtN_Click(sender As Object, e As EventArgs) Handles cmdEditTxtN.Click
    Base.EditFile(sGedFiNaN, sTxtGedEdit, lMs(8), lMs(6) + vbCrLf)
  End Sub

  ''' <summary>
  ''' A right click opens the input file in GedShow: first from the program directory, then from the
  ''' project build folder. Any failure is swallowed, so nothing happens when neither copy exists.
  ''' </summary>
  Private Sub CmdTxtGedEdit_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdTxtGedEdit.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      Dim sPrgNam As String
      Try
        If e.Button = Windows.Forms.MouseButtons.Right Then
          sPrgNam = sAppDir + "\GedShow.exe"
          If File.Exists(sPrgNam) Then
            Base.EditFile(sGedFiNaO, sPrgNam, lMs(8), lMs(6) + vbCrLf)
          Else
            sPrgNam = ProjectAppDir + "\Util\GedShow\GedShow\bin\Release\GedShow.exe"
            If File.Exists(sPrgNam) Then Base.EditFile(sGedFiNaO, sPrgNam, lMs(8), lMs(6) + vbCrLf)
          End If
        End If
      Catch ex As Exception
      End Try
    End If
  End Sub

  Private Sub CmdEditTxtN_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles cmdEditTxtN.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      Dim sPrgNam As String
      Try
        If e.Button = Windows.Forms.MouseButtons.Right Then
          sPrgNam = sAppDir + "\GedShow.exe"
          If File.Exists(sPrgNam) Then
            Base.EditFile(sGedFiNaN, sPrgNam, lMs(8), lMs(6) + vbCrLf)
          Else
            sPrgNam = ProjectAppDir + "\Util\GedShow\GedShow\bin\Release\GedShow.exe"
            If File.Exists(sPrgNam) Then Base.EditFile(sGedFiNaN, sPrgNam, lMs(8), lMs(6) + vbCrLf)
          End If
        End If
      Catch ex As Exception
      End Try
    End If
  End Sub

  ''' <summary>
  ''' The log writer is closed first so its buffered lines reach the file before the editor opens
  ''' it; the Try covers a writer that was never opened or is already closed.
  ''' </summary>
  Private Sub CmdEditLog_Click(sender As Object, e As EventArgs) Handles cmdEditLog.Click
    Try : oFiLog.Close() : Catch ex As Exception : End Try
    Base.EditFile(sFiLog, sLogTxtEdit, lMs(8), lMs(6) + vbCrLf)
  End Sub

  ''' <summary>
  ''' Saves the ini file, then offers to save unsaved changes before the final log lines are
  ''' written; End stops the process after Close, so no later form event runs.
  ''' </summary>
  Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
    WriteIniFile()
    If Not boGedSaved Then
      If MessageBox.Show(lMs(16), _
       lMs(4), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
        WriteGedNew()
        MessageBox.Show(Base.InsDat(lMs(21), sGedFiNaN, "", "", ""), lMs(4), MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    End If
    ' Reopens the log because earlier steps may have closed it; write errors are ignored so
    ' closing never fails on the log.
    CheckOpenLogFile()
    Try
      oFiLog.WriteLine(vbCrLf & lblStillOpen.Text)
      oFiLog.WriteLine(Now & lMs(27)) : oFiLog.Close()
    Catch ex As Exception
    End Try
    Close()
    End
  End Sub

  ''' <summary>
  ''' Replaces oFiLog with a new writer from Base.FileOpen4Write; if that throws, oFiLog keeps its
  ''' previous value and the callers write to it directly.
  ''' </summary>
  Private Sub CheckOpenLogFile()
    Try : oFiLog = Base.FileOpen4Write(sFiLog, boUtf8RW) : Catch ex As Exception : End Try
  End Sub

  Private Sub CmdWinMerge_Click(sender As Object, e As EventArgs) Handles cmdWinMerge.Click
    If (File.Exists(sGedFiNaO) AndAlso File.Exists(sGedFiNaN)) Then
      ' Each path is wrapped in quotes so that paths with spaces reach WinMerge as two single
      ' arguments, original first and result second.
      Dim sArgument As String = """" + sGedFiNaO + """ """ + sGedFiNaN + """"
      If sWinMergePath.Length > 0 Then
        Dim oProcess As New Process()
        oProcess.StartInfo.FileName = sWinMergePath
        oProcess.StartInfo.Arguments = sArgument
        oProcess.Start()
      Else
        Try
          Process.Start(sArgument)
        Catch ex As Exception
          MessageBox.Show(Base.InsDat(lMs(8), "WinMerge", "Process.Start(" + sArgument + ")", "", "") + ex.Message, _
                        lMs(6), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      End If
    Else
      WriteTss(lMs(19)) ' mindestens 1 der beiden ged-Dateien fehlt
    End If
  End Sub

  Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
    WriteGedNew()
  End Sub

  ''' <summary>
  ''' Makes the saved result file the new input for a second pass; this is refused while changes are
  ''' unsaved. For example "c:\x\tree_shw.ged" becomes the input, and the next result is
  ''' "c:\x\tree_shw_shw.ged".
  ''' </summary>
  Private Sub CmdFiNaUp_Click(sender As Object, e As EventArgs) Handles cmdFiNaUp.Click
    Dim sFiNaN As String = sGedFiNaN
    If boGedSaved Then
      If File.Exists(sFiNaN) Then
        WriteTss("")
        InitFormData()
        sGedFiNaO = sFiNaN
        GetFileNames()
        txtGedDatei.BackColor = SystemColors.Control
      Else
        WriteTss(lMs(0))
      End If
    Else
      WriteTss(lMs(40))
    End If
  End Sub

  ''' <summary>
  ''' Offers to save pending changes, then lets the user pick a file; the dialog starts at the
  ''' current file's folder, or at "C:\" when none is set. Cancelling keeps the current file.
  ''' </summary>
  Private Sub CmdGedLade_Click(sender As Object, e As System.EventArgs) Handles cmdGedLade.Click
    If Not boGedSaved Then
      If MessageBox.Show(lMs(16), lMs(4), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = _
        Windows.Forms.DialogResult.Yes Then
        WriteGedNew()
        MessageBox.Show(Base.InsDat(lMs(21), sGedFiNaN, "", "", ""), lMs(4), MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    End If
    WriteTss("")
    txtGedDatei.BackColor = SystemColors.Control
    If sGedFiNaO.Length > 0 Then
      fileLade.FileName = sGedFiNaO
      fileLade.InitialDirectory = Path.GetDirectoryName(sGedFiNaO)
    Else
      fileLade.InitialDirectory = "C:\"
      fileLade.FileName = ""
    End If
    fileLade.Filter = "DataFile (*.ged)|*.ged"
    If fileLade.ShowDialog() = Windows.Forms.DialogResult.OK Then
      InitFormData()
      sGedFiNaO = fileLade.FileName
      GetFileNames()
      txtGedDatei.BackColor = SystemColors.Control
    Else
      WriteTss(lMs(9)) ' Aktion abgebrochen 
    End If
  End Sub

  ''' <summary>
  ''' The help file named in lMs(42) is looked for in the ini directory first, then in the program
  ''' directory; the leading "!" of the message makes WriteTss show it in red.
  ''' </summary>
  Private Sub CmdHilfe_Click(sender As System.Object, e As System.EventArgs) Handles cmdHilfe.Click
    Dim sHilfeFile As String = lMs(42) ' hilfeFile.pdf / CorSexHusbWife.pdf
    Dim sHilfeAppDir As String = sAppDir + "\" + sHilfeFile
    Dim sHilfeIniDir As String = sIniDir + "\" + sHilfeFile
    If File.Exists(sHilfeIniDir) Then
      Process.Start(sHilfeIniDir)
    ElseIf File.Exists(sHilfeAppDir) Then
      Process.Start(sHilfeAppDir)
    Else
      WriteTss("!" + sHilfeIniDir + lMs(43))  ' nicht gefunden
    End If
  End Sub

  Private Sub CmdNeu_Click(sender As Object, e As EventArgs) Handles cmdNeu.Click
    InitFormData()
    WriteTss(lMs(2))   ' gib erste ged Datei an
  End Sub

    Private Sub CmdInfo_Click(sender As Object, e As EventArgs) Handles cmdInfo.Click
    WriteTss("")
    MessageBox.Show(sIniFile, lMs(10), MessageBoxButtons.OK, MessageBoxIcon.Information)
  End Sub

  ''' <summary>
  ''' Starts a new run. The question asks whether to re-read without saving, and No is the default
  ''' button, so answering No saves first. All queues, counters and lists are then reset before
  ''' ReadGedData fills them again.
  ''' </summary>
  Private Sub CmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
    If Not boGedSaved Then
      If MessageBox.Show(lMs(17),
       lMs(4), MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = _
        Windows.Forms.DialogResult.No Then
        WriteGedNew()
      End If
    End If
    WriteTss("")
    boGedSaved = True : boTopLine = True : boAuto = chkAutoNext.Checked
    ' These lists are only appended to by ReadGedData, so they must be cleared here or a second
    ' run would mix in records from the first.
    aIndi.Clear() : aFam.Clear() : aHead.Clear() : aOthr.Clear() : aIndiId.Clear() : aFamId.Clear()
    aFamErr.Clear()
    iAnzLiBo = 0 : iAnzI = 0 : iAnzF = 0 : iAnzFind = 0 : iAnzDone = 0
    iCntGedO = 0 : iCntGedN = 0
    pnlConv.Enabled = False
    lstFinding.Items.Clear()
    lblTotalFound.Text = lMs(37) : lblStillOpen.Text = lMs(38)
    ' The old log is closed and deleted so that each run starts a new log file.
    Try : oFiLog.Close() : Catch ex As Exception : End Try
    Try
      If File.Exists(sFiLog) Then File.Delete(sFiLog)
    Catch ex As Exception
    End Try
    If sGedFiNaO.Length > 0 AndAlso File.Exists(sGedFiNaO) Then
      ReadGedData()
      If boGedOk Then WriteTss(lMs(1))
    Else
      WriteTss(lMs(0))
    End If
  End Sub

  Private Sub FillLiBoErr()
    Dim iPend, iInd As Integer, sCmni As String
    Dim iCntM As Byte = 0
    lblTotalFound.Text = lMs(37) + iAnzFind.ToString
    lblStillOpen.Text = lMs(38) + aFamErr.Count.ToString
    iAnzLiBo = 0 : lstFinding.Items.Clear()
    ' With the queue empty no change is offered; otherwise each button is set below.
    cmdModH.Enabled = False : cmdModW.Enabled = False : cmdHW.Enabled = False
    If aFamErr.Count > 0 Then
      Dim boOk As Boolean = True
      iPend = aFamErr(0)        ' Daten holen
      lstFinding.Items.Add("FAM " & aFamId(iPend))
      ' iDaF stores index+1, so 0 (no reference or unknown id) becomes -1 here and that partner's
      ' line is left out.
      iInd = iDaF(1, iPend) - 1
      Dim boChg As Boolean = False
      If iInd > -1 Then         ' erster Index belegt ?
        boChg = False
        If sDaI(3, iInd) <> "" AndAlso sDaI(3, iInd) <> sDaI(1, iInd) Then boChg = True
        sCmni = IIf(boChg, " <- """ + sDaI(3, iInd) + """", "")
        lstFinding.Items.Add("HUSB " + sDaF(1, iPend) + "  = SEX """ + sDaI(1, iInd) + """" _
             + sCmni + " [ " + sDaI(2, iInd) + " ]")
        ' boOk stays True only if the husband is currently "F" and the wife "M", which is the case
        ' where swapping the two links fixes both at once.
        boOk = boOk AndAlso sDaI(1, iInd) = "F" ' welchen Wert hat das Geschlecht
        If boChg Then iCntM += 1
      End If
      cmdModH.Enabled = boChg
      iInd = iDaF(2, iPend) - 1 ' zweiter Index belegt ?
      boChg = False
      If iInd > -1 Then
        If sDaI(3, iInd) <> "" AndAlso sDaI(3, iInd) <> sDaI(1, iInd) Then boChg = True
        sCmni = IIf(boChg, " <- """ + sDaI(3, iInd) + """", "")
        lstFinding.Items.Add("WIFE " + sDaF(2, iPend) + "  = SEX """ + sDaI(1, iInd) + """" _
             + sCmni + " [ " + sDaI(2, iInd) + " ]")
        boOk = boOk AndAlso sDaI(1, iInd) = "M" ' welchen Wert hat das Geschlecht
        If boChg Then iCntM += 1
      End If
      cmdModW.Enabled = boChg
      ' The swap button needs exactly one pending change, or two pending changes with the sexes
      ' exactly reversed. For example HUSB "F" with WIFE "M" allows it, but HUSB "F" with WIFE ""
      ' does not, because "" is not "M".
      cmdHW.Enabled = (iCntM = 1) OrElse (boOk AndAlso iCntM = 2)
    End If
    iAnzLiBo = lstFinding.Items.Count
    ' lblOk shows that the family on display has no pending change but still has at least one
    ' partner line, meaning it has been fixed.
    lblOk.Visible = iCntM = 0 AndAlso lstFinding.Items.Count > 1
    ' With auto-next on, NextDiscr drops the fixed family and calls FillLiBoErr again, so
    ' consecutive fixed families are skipped in one go.
    If boAuto AndAlso lblOk.Visible Then NextDiscr()
  End Sub

  Private Sub CmdHW_Click(sender As Object, e As EventArgs) Handles cmdHW.Click
    CheckOpenLogFile()
    If boTopLine Then oFiLog.WriteLine(lMs(39)) : boTopLine = False
    ChangeSex_Husb_Wife()
  End Sub

  ''' <summary>
  ''' Works on the family at the head of aFamErr. With three list lines (both partners found), the
  ''' two ids are swapped. Otherwise the one role tag is flipped. Afterwards sDaF and iDaF are
  ''' swapped to match the new text, and row 3 of each moved partner is set equal to row 1, so
  ''' FillLiBoErr sees no pending change for them.
  ''' </summary>
  Private Sub ChangeSex_Husb_Wife()
    Dim iInd, iPend As Integer
    iPend = aFamErr(0)                ' Daten holen
    sTxt = aFam(iPend) : Dim sDatOldh As String = sDaF(1, iPend), sDatOldw As String = sDaF(2, iPend)
    If lstFinding.Items.Count = 3 Then  ' beide Hus.,Wif. falsch
      ' String Replace changes every occurrence in the whole record. For example "1 HUSB @I2@¤1
      ' WIFE @I1@" becomes "1 HUSB @I1@¤1 WIFE @I2@" after both calls.
      sTxt = sTxt.Replace("HUSB " + sDatOldh, "HUSB " + sDatOldw)
      sTxt = sTxt.Replace("WIFE " + sDatOldw, "WIFE " + sDatOldh)
      oFiLog.WriteLine(lstFinding.Items(0) & " -> """ & cmdHW.Text & """: H " _
      & sDatOldh & " + W " & sDatOldw & " -> H " & sDatOldw & " + W " & sDatOldh & "  [ " _
      & sDaI(2, iDaF(2, iPend) - 1) & " ] + [ " & sDaI(2, iDaF(1, iPend) - 1) & " ]")
      aFam(iPend) = sTxt
      ' The reference texts and the index pairs are swapped together so that sDaF, iDaF and the
      ' record text keep describing the same persons.
      sDaF(1, iPend) = sDatOldw : sDaF(2, iPend) = sDatOldh ' zuweisung alte ART
      ' Tausch ArrayNR
      iInd = iDaF(1, iPend)
      iDaF(1, iPend) = iDaF(2, iPend)
      iDaF(2, iPend) = iInd
      iInd = iDaF(1, iPend) - 1 : sDaI(3, iInd) = sDaI(1, iInd)
      iInd = iDaF(2, iPend) - 1 : sDaI(3, iInd) = sDaI(1, iInd)
    Else
      ' A family without HUSB text gets its WIFE tag renamed to HUSB; otherwise the HUSB tag is
      ' renamed to WIFE. The leading space matches the tag after the level digit, as in "1 WIFE
      ' @I1@".
      If sDatOldh = "" Then
        sTxt = sTxt.Replace(" WIFE ", " HUSB ")
        oFiLog.WriteLine(lstFinding.Items(0) & " -> """ & cmdHW.Text & """ " & _
            "WIFE " & sDatOldw & " -> HUSB " & sDatOldw & "  [ " _
            & sDaI(2, iDaF(2, iPend) - 1) & " ]")
      Else
        sTxt = sTxt.Replace(" HUSB ", " WIFE ")
        oFiLog.WriteLine(lstFinding.Items(0) & " -> """ & cmdHW.Text & """ " & _
            "HUSB " & sDatOldh & " -> WIFE " & sDatOldh & "  [ " _
            & sDaI(2, iDaF(1, iPend) - 1) & " ]")
      End If

      aFam(iPend) = sTxt
      sDaF(1, iPend) = sDatOldw : sDaF(2, iPend) = sDatOldh ' zuweisung alte ART
      ' Tausch ArrayNR
      iInd = iDaF(1, iPend)
      iDaF(1, iPend) = iDaF(2, iPend)
      iDaF(2, iPend) = iInd
      ' After the swap one side holds 0, so the -1 guard skips the partner that does not exist.
      iInd = iDaF(1, iPend) - 1 : If iInd > -1 Then sDaI(3, iInd) = sDaI(1, iInd)
      iInd = iDaF(2, iPend) - 1 : If iInd > -1 Then sDaI(3, iInd) = sDaI(1, iInd)
    End If
    FillLiBoErr()
    boGedSaved = False : cmdSave.ForeColor = Color.DarkOrange
  End Sub

  Private Sub CmdModH_Click(sender As System.Object, e As System.EventArgs) Handles cmdModH.Click
    CheckOpenLogFile()
    If boTopLine Then oFiLog.WriteLine(lMs(39)) : boTopLine = False
    ChangeSex4Husb()
  End Sub

  ''' <summary>
  ''' Sets the husband's SEX to the value CheckSexFM expected, which is stored in sDaI row 3. It
  ''' edits aIndi, the cached text WriteGedNew writes out, logs the change and refreshes the list.
  ''' Because sDaI is kept per person, every later family that links the same INDI sees the new SEX.
  ''' </summary>
  Private Sub ChangeSex4Husb()
    Dim iPend As Integer = aFamErr(0), iPInd As Integer = iDaF(1, iPend) - 1
    If iPInd > -1 Then
      sTxt = aIndi(iPInd) : Dim sOldSe As String = sDaI(1, iPInd), sNewSe As String = sDaI(3, iPInd)
      If sNewSe <> "" Then
        ' Edits the cached record text that WriteGedNew writes out. sDaI(1) is updated with it so
        ' FillLiBoErr sees the new state.
        ' The first SEX line, in whatever case, is replaced; a record without one gets it added.
        sTxt = New System.Text.RegularExpressions.Regex("¤1 SEX[^¤]*|$").Replace(sTxt, "¤1 SEX " + sNewSe, 1)
        oFiLog.WriteLine(lstFinding.Items(0) & " -> """ & cmdModH.Text & """ @" & sDaI(0, iPInd) _
          & "@: " & sOldSe & " -> " & sNewSe & "  [ " & sDaI(2, iPInd) & " ]")
        ' Example of the Replace above: "0 @I1@ INDI¤1 NAME Anna¤1 SEX F¤1 BIRT" becomes "...¤1
        ' SEX M¤1 BIRT", and a record with no SEX line gets "¤1 SEX M" appended at its end.
        aIndi(iPInd) = sTxt : sDaI(1, iPInd) = sNewSe ' Daten zuweisen
        FillLiBoErr()
        boGedSaved = False : cmdSave.ForeColor = Color.DarkOrange
      End If
    End If
  End Sub

  Private Sub CmdModW_Click(sender As System.Object, e As System.EventArgs) Handles cmdModW.Click
    CheckOpenLogFile()
    If boTopLine Then oFiLog.WriteLine(lMs(39)) : boTopLine = False
    ChangeSex4Wife()
  End Sub

  ''' <summary>
  ''' Same as ChangeSex4Husb but for the WIFE reference (iDaF row 2), so it writes the "F" that
  ''' CheckSexFM stored in row 3.
  ''' </summary>
  Private Sub ChangeSex4Wife()
    Dim iPend As Integer = aFamErr(0), iPInd As Integer = iDaF(2, iPend) - 1
    If iPInd > -1 Then
      sTxt = aIndi(iPInd) : Dim sOldSe As String = sDaI(1, iPInd), sNewSe As String = sDaI(3, iPInd)
      If sNewSe <> "" Then
        ' The first SEX line, in whatever case, is replaced; a record without one gets it added.
        sTxt = New System.Text.RegularExpressions.Regex("¤1 SEX[^¤]*|$").Replace(sTxt, "¤1 SEX " + sNewSe, 1)
        oFiLog.WriteLine(lstFinding.Items(0) & " -> """ & cmdModW.Text & """ @" & sDaI(0, iPInd) _
          & "@: " & sOldSe & " -> " & sNewSe & "  [ " & sDaI(2, iPInd) & " ]")
        aIndi(iPInd) = sTxt : sDaI(1, iPInd) = sNewSe ' Daten zuweisen
        FillLiBoErr()
        boGedSaved = False : cmdSave.ForeColor = Color.DarkOrange
      End If
    End If
  End Sub

  Private Sub CmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
    NextDiscr()
  End Sub

  ''' <summary>
  ''' Drops the head family from the queue without any change to its records and shows the next one;
  ''' on an empty queue nothing happens.
  ''' </summary>
  Private Sub NextDiscr()
    If aFamErr.Count > 0 Then
      aFamErr.RemoveAt(0) : lblOk.Visible = False : FillLiBoErr()
    End If
  End Sub

  Private Sub ChkAutoNext_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoNext.CheckedChanged
    boAuto = chkAutoNext.Checked
  End Sub

#End Region

  ''' <summary>
  ''' Three passes over the input: ReadHeaderData checks the first line and the charset, ReadGedBase
  ''' counts INDI and FAM records, and the main loop below buffers the records. Errors only clear
  ''' boGedOk, which is checked before each later step. On success the links are resolved and
  ''' checked, and the queue is shown.
  ''' </summary>
  Private Sub ReadGedData()
    boGedOk = True
    ReadHeaderData() ' Read some header infos for CharSet; UTF-8 or ansi
    If boGedOk Then
      oFiLog = Base.FileOpen4Write(sFiLog, boUtf8RW)
      oFiLog.WriteLine(lMs(12) & Now & lMs(13) & PgmVers)
      oFiLog.WriteLine(lMs(14) & sGedFiNaO & lMs(15) & File.GetLastWriteTime(sGedFiNaO) & vbCrLf)
      ' The progress bar maximum is the line count taken by ReadHeaderData, so both read passes
      ' can set Value up to it.
      prbMain.Value = 0 : prbMain.Visible = True : prbMain.Maximum = iCntGedO ' Prg Balken
      ReadGedBase()
      ' Daten einlesen
      ReDim sDaI(bsDaI, iAnzI - 1) : ReDim sDaF(bsDaF, iAnzF - 1) : ReDim iDaF(biDaF, iAnzF - 1)
      iCntGed = 0
      ' The first line was already checked to be "0 HEAD", so the buffer starts as the header
      ' record and is typed "H" before the loop.
      Dim cAkRty As Char = "H"c ' Gerade behandelter Record Typ, bei Header ist Tag 000...HEAD
      If File.Exists(sGedFiNaN) Then File.Delete(sGedFiNaN)
      WriteTss("")
      oFiR = Base.FileOpen4Read(sGedFiNaO, boUtf8RW)
      ' The first line goes into aBuff directly so that the loop only ever sees lines that follow
      ' it.
      aBuff.Clear() : sTxt = oFiR.ReadLine : aBuff.Add(sTxt) : iCntGed += 1
      sTxt = oFiR.ReadLine
      While Not sTxt Is Nothing
        sTxt = sTxt.TrimStart : iCntGed += 1
        ' DoEvents every iStep lines keeps the form responsive while pnlConv stays disabled.
        If iCntGed Mod iStep = 0 Then WriteTss(lMs(18) + lMs(20) + iCntGed.ToString("#,##0") + " (=> " + iCntGedO.ToString("#,##0") + ")") : prbMain.Value = iCntGed : Application.DoEvents()
        If sTxt.Length > 0 Then
          ' Each non-empty line must be one digit, a space, then "@", "_" or an upper-case letter:
          ' "1 NAME Anna" passes, while "1 name" and the two-digit level "10 CONT" stop the read.
          ' Empty lines are skipped and never reach the output.
          If Not sTxt Like "# [@_A-Z]*" Then
            If sTxt.Length > 10 Then sTxt = sTxt.Substring(0, 10) + "..."
            WriteTss(Base.InsDat(lMs(22), iCntGed.ToString("#,##0"), sTxt, "", ""))
            boGedOk = False : Exit While
          End If
          ' A level-0 line ends the buffered record, which is stored by the type FindRtyp gave its
          ' first line; the new line then starts a fresh buffer.
          If sTxt.StartsWith("0"c) Then ' treat old record
            Select Case cAkRty
              Case "I"c
                ' The id must be added before PrepIndiData, which reads aIndiId and aIndi at index
                ' Count-1.
                aIndi.Add(Join(Base.ConvAL2SA(aBuff), "¤")) : aIndiId.Add(Base.GetIdNo0(aBuff(0).ToString.Trim))
                PrepIndiData()
              Case "F"c
                aFam.Add(Join(Base.ConvAL2SA(aBuff), "¤")) : aFamId.Add(Base.GetIdNo0(aBuff(0).ToString.Trim))
                PrepFamData()
              ' Submitter records are grouped with the header; only the header itself gets the
              ' info lines from ConvOutHeader first.
              Case "B"c, "H"c
                If cAkRty = "H"c Then
                  ConvOutHeader()
                End If
                aHead.Add(Join(Base.ConvAL2SA(aBuff), "¤"))
              Case "T"c
                aOthr.Add(sTxt)
              Case Else
                aOthr.Add(Join(Base.ConvAL2SA(aBuff), "¤"))
            End Select
            ' Neu
            cAkRty = FindRtyp(sTxt)
            aBuff.Clear() : aBuff.Add(sTxt)
          Else ' Folge zeile füllen
            aBuff.Add(sTxt)   ' speichere Zeile in aBuff
          End If
        End If
        sTxt = oFiR.ReadLine
      End While
      If boGedOk Then WriteTss(lMs(18) + lMs(20) + iCntGed.ToString("#,##0") + " (=> " + iCntGedO.ToString("#,##0") + ")") : prbMain.Value = iCntGed : Application.DoEvents()
      ' The record still in the buffer is only stored when it is a single line, such as "0 TRLR";
      ' it goes to aOthr, which WriteGedNew writes last.
      If aBuff.Count = 1 Then aOthr.Add(aBuff(0))
      oFiR.Close()
    End If
    ' On any read error the half-built result file is deleted and the log closed; the lists stay
    ' partly filled until the next CmdStart clears them.
    If Not boGedOk Then
      If File.Exists(sGedFiNaN) Then File.Delete(sGedFiNaN)
      Try : oFiLog.Close() : Catch ex As Exception : End Try
      prbMain.Visible = False : Exit Sub
    End If
    oFiLog.WriteLine(Now & lMs(23))
    oFiLog.WriteLine(iCntGedO.ToString("#,##0") + lMs(29))
    '--- daten aufbereiten --------------------
    PrepIndiFamRela() : CheckSexFM()
    If aFamErr.Count > 0 Then
      lblOk.Visible = False : FillLiBoErr()
      pnlConv.Enabled = True
    End If
    prbMain.Visible = False
    oFiLog.WriteLine(vbCrLf & Now & lMs(24))
    oFiLog.WriteLine(lblTotalFound.Text)

    oFiLog.Close()
  End Sub

  Private Function FindRtyp(sFrst As String) As Char
    Dim cRty As Char
    If sFrst Like "0 @*@ INDI*" Then
      cRty = "I"c
    ElseIf sFrst Like "0 @*@ FAM*" Then
      cRty = "F"c
    ElseIf sFrst Like "0 @*@ SUB*" Then
      cRty = "B"c
    ElseIf sFrst.StartsWith("0 TRLR") Then
      cRty = "T"c
    ElseIf sFrst.StartsWith("0 @") Then
      cRty = "U"c
    Else
      cRty = "X"c
    End If
    Return cRty
  End Function

  ''' <summary>
  ''' Adds two info lines to the buffered header through Base.HeaderAddInfoA: the program title with
  ''' its version, and the source file with its last write time.
  ''' </summary>
  Private Sub ConvOutHeader()
    ' add info lines
    Dim iPos As Integer = Text.IndexOf("  - ")
    If iPos > -1 Then
      Base.HeaderAddInfoA(aBuff, Base.InsDat(lMs(32), Text.Insert(iPos, " V " + PgmVers), "", "", ""), _
                          Base.InsDat(lMs(33), sGedFiNaO, "", "", "") & File.GetLastWriteTime(sGedFiNaO))
    Else
      Base.HeaderAddInfoA(aBuff, Base.InsDat(lMs(32), Text & "  -  V " + PgmVers, "", "", ""), _
                          Base.InsDat(lMs(33), sGedFiNaO, "", "", "") & File.GetLastWriteTime(sGedFiNaO))
    End If
  End Sub

  ''' <summary>
  ''' Only the first line is read here, with the default encoding, to require "0 HEAD". The charset
  ''' is then taken from Base.GetHeadData, and a value of 9 (unknown) stops the run before the log
  ''' is opened.
  ''' </summary>
  Private Sub ReadHeaderData()    ' Herausholen: Kopfsatz-CharSEt und SourSys-Infos
    ' Erste Header-Zeile lesen
    oFiR = New StreamReader(sGedFiNaO, System.Text.Encoding.Default)
    sTxt = oFiR.ReadLine : oFiR.Close()
    If sTxt Is Nothing Then
      WriteTss(lMs(34)) : boGedOk = False : Exit Sub ' Leere Datei
    End If
    If Not sTxt.StartsWith("0 HEAD") OrElse sTxt = "" Then
      WriteTss(lMs(35) + sGedFiNaO + """") : boGedOk = False : Exit Sub ' '0 HEAD' Zeile fehlt
    End If
    ' HEADer auslesen für CHAR SET und Source System
    Base.GetHeadData(sGedFiNaO, bCharset, sCharSet, sSourSys)
    ' A charset code of 0 means the file is read and written as UTF-8; any other known code keeps
    ' the non-UTF-8 path.
    boUtf8RW = bCharset = 0
    If bCharset = 9 Then
      WriteTss(Base.InsDat(lMs(36), sCharSet, "", "", ""))  '"Unbekannte Kodierung CHAR ""xxx"" im HEADer (Kopf)
      boGedOk = False : Exit Sub
    End If
    iCntGedO = Base.GetLinesOfFile(sGedFiNaO) ' damit Basis-Datei mind. 1x durchlesen - zeilen zählen

  End Sub

  ''' <summary>
  ''' Counts lines and level-0 records so that ReadGedData can size the tables before filling them.
  ''' iAnzI and iAnzF are not reset here; CmdStart zeroes them before each run.
  ''' </summary>
  Private Sub ReadGedBase() ' Zeilen Zählen, Anz. INDI und FAM 
    iCntGed = 0 : WriteTss("") : oFiR = Base.FileOpen4Read(sGedFiNaO, boUtf8RW)
    sTxt = oFiR.ReadLine
    While Not sTxt Is Nothing
      sTxt = sTxt.TrimStart
      iCntGed += 1
      If iCntGed Mod iStep = 0 Then WriteTss(lMs(20) + iCntGed.ToString("#,##0") + " (=> " + iCntGedO.ToString("#,##0") + ")") : prbMain.Value = iCntGed : Application.DoEvents()
      ' A trimmed level-0 line is counted by its last word, so "0 @I1@ INDI" adds one to iAnzI and
      ' "0 @F1@ FAM" one to iAnzF.
      If sTxt.StartsWith("0"c) Then
        sTxt = sTxt.Trim ' bei 0-Record type muß ab 1-Stelle stimmen
        If sTxt.EndsWith("INDI") Then
          iAnzI += 1
        ElseIf sTxt.EndsWith("FAM") Then
          iAnzF += 1
        End If
      End If
      sTxt = oFiR.ReadLine
    End While
    WriteTss(lMs(20) + iCntGed.ToString("#,##0"))
    Application.DoEvents()
    oFiR.Close()
  End Sub

  ''' <summary>
  ''' For each family, looks up the HUSB and WIFE reference text in a sorted copy of the INDI ids.
  ''' The aIndi index it finds is stored +1 in iDaF, so an unknown id leaves 0.
  ''' </summary>
  Private Sub PrepIndiFamRela()
    Dim iInd, iFnd As Integer
    Dim aTemp As ArrayList
    WriteTss(lMs(25))
    ' A clone is sorted so that aIndiId keeps its order, which stays parallel to aIndi.
    aTemp = aIndiId.Clone : Base.PrepRecIdData(aTemp, iIndi)
    prbMain.Value = 0 : prbMain.Visible = True : prbMain.Maximum = iAnzF
    For i = 0 To iAnzF - 1
      If i Mod 50 = 0 Then prbMain.Value = i : Application.DoEvents()
      ' für 1 FAM. alle Betreffs durchlauffen
      For j = 1 To biDaF
        If sDaF(j, i).Length > 0 Then
          iFnd = aTemp.BinarySearch(sDaF(j, i)) ' Ablageindex in der sortierten Liste
          ' BinarySearch returns a negative number when the id is absent, which leaves iInd at -1
          ' and iDaF unchanged.
          If iFnd > -1 Then iInd = iIndi(0, iFnd) Else iInd = -1 ' eigentlicher Datensatz-Index
          If iInd > -1 Then iDaF(j, i) = iInd + 1
        End If
      Next
    Next
    prbMain.Visible = False
  End Sub

  ''' <summary>
  ''' Fills column aIndi.Count-1 of sDaI from the buffered record: the id without "@", then the
  ''' first "1 NAME" and the first "1 SEX". It stops once both are found; later duplicates are
  ''' ignored.
  ''' </summary>
  Private Sub PrepIndiData()
    Dim i As Integer
    Dim iIdx As Integer = 0, iData As Byte = 0, sTmp As String
    Dim iLast As Integer = aIndi.Count - 1
    For i = 0 To bsDaI : sDaI(i, iLast) = "" : Next
    While iIdx < aBuff.Count ' bis LastLine vorhanden
      If iIdx = 0 Then
        sDaI(0, iLast) = aIndiId(iLast).ToString.Trim("@"c)
      Else
        ' "1 NAME " is 7 chars, so "1 NAME Anna /Meier/" gives "Anna /Meier/"; a bare "1 NAME" is
        ' too short and is skipped.
        If aBuff(iIdx).ToString.StartsWith("1 NAME") Then
          sTmp = aBuff(iIdx).ToString.Trim
          If sTmp.Length > 7 AndAlso sDaI(2, iLast) = "" Then
            sDaI(2, iLast) = sTmp.Substring(7).Trim : iData += 1
          End If
        ElseIf aBuff(iIdx).ToString.StartsWith("1 SEX") Then
          sTmp = aBuff(iIdx).ToString.Trim
          If sTmp.Length > 6 AndAlso sDaI(1, iLast) = "" Then
            ' "1 SEX " is 6 chars, so "1 SEX f" gives "F"; upper-casing makes the comparison with
            ' "M" and "F" in CheckSexFM case-independent.
            sDaI(1, iLast) = sTmp.Substring(6).Trim.ToUpper : iData += 1
          End If
        End If
        If iData = 2 Then Exit While
      End If
      iIdx += 1
    End While
  End Sub

  Private Sub PrepFamData()
    Dim i As Integer, sTmp As String
    Dim iIdx As Integer = 0, iData As Byte = 0
    Dim iLast As Integer = aFam.Count - 1
    For i = 0 To bsDaF : sDaF(i, iLast) = "" : Next
    For i = 0 To biDaF : iDaF(i, iLast) = 0 : Next
    While iIdx < aBuff.Count
      If iIdx = 0 Then
        ' Row 0 holds the family's own index+1, while rows 1 and 2 stay 0 until PrepIndiFamRela
        ' resolves them.
        iDaF(0, iLast) = iLast + 1
        sDaF(0, iLast) = aFamId(iLast).ToString.Trim("@"c)
      Else
        If aBuff(iIdx).ToString.StartsWith("1 HUSB") Then
          sTmp = aBuff(iIdx).ToString.Trim
          If sTmp.Length > 7 AndAlso sDaF(1, iLast) = "" Then
            sDaF(1, iLast) = sTmp.Substring(7).Trim : iData += 1
          End If
        ElseIf aBuff(iIdx).ToString.StartsWith("1 WIFE") Then
          sTmp = aBuff(iIdx).ToString.Trim
          If sTmp.Length > 7 AndAlso sDaF(2, iLast) = "" Then
            sDaF(2, iLast) = sTmp.Substring(7).Trim : iData += 1
          End If
        End If
        If iData = 2 Then Exit While
      End If
      iIdx += 1
    End While
  End Sub

  ''' <summary>
  ''' Every resolved partner whose SEX differs from the expected one is flagged: HUSB expects "M"
  ''' and WIFE expects "F", so "U" or a missing SEX is flagged too. The family index enters aFamErr
  ''' once, and the expected SEX is stored in the person's sDaI row 3.
  ''' </summary>
  Private Sub CheckSexFM()
    Dim iImax As Integer = 20, iErrCnt As Integer = 0, i, j As Integer
    ' Element 0 only pads the array so that sSex(j) lines up with j = 1 for HUSB and j = 2 for
    ' WIFE.
    Dim sSex = {" ", "M", "F"} ' Beachte für iDaF: 1 = HUSB; 2 = WIFE
    Dim sDipar(1, iImax) As String
    prbMain.Value = 0 : prbMain.Visible = True : prbMain.Maximum = iAnzF
    WriteTss(lMs(26))
    For i = 0 To iAnzF - 1
      If i Mod 50 = 0 Then prbMain.Value = i : Application.DoEvents()
      For j = 1 To biDaF
        If iDaF(j, i) > 0 AndAlso sDaI(1, iDaF(j, i) - 1) <> sSex(j) Then
          If iErrCnt > iImax Then iImax += 20 : ReDim Preserve sDipar(1, iImax) ' extend array
          sDipar(0, iErrCnt) = sDaI(0, iDaF(j, i) - 1) : sDipar(1, iErrCnt) = CStr(iDaF(j, i) - 1) ' Save INDI Id 
          iErrCnt += 1
          ' IndexOf keeps a family from entering the queue twice when both partners are wrong.
          If aFamErr.IndexOf(i) < 0 Then aFamErr.Add(i) ' save index to first FAM with error
          ' If a person is linked from several families, this row holds the value set by the last
          ' family checked.
          sDaI(3, iDaF(j, i) - 1) = sSex(j) ' neu 2016
        End If
      Next
    Next

    prbMain.Visible = False
    WriteTss("") : iAnzFind = aFamErr.Count
    lblTotalFound.Text = lMs(37) + iAnzFind.ToString
    lblStillOpen.Text = lMs(38) + iAnzFind.ToString
  End Sub

  ''' <summary>
  ''' Rewrites the whole result file from the cached records, grouped as header, INDI, FAM, then all
  ''' others, so record order can differ from the input. On failure the user may retry, for example
  ''' after closing an editor that holds the file, or cancel, which ends the process.
  ''' </summary>
  Private Sub WriteGedNew()
    Dim iGed As Integer
    Dim boRepeat As Boolean
    Do
      boRepeat = False
      Try
        If File.Exists(sGedFiNaN) Then File.Delete(sGedFiNaN)
        oFiW = Base.FileOpen4Write(sGedFiNaN, boUtf8RW)

        iCntGedN = 0
        For iGed = 0 To aHead.Count - 1 : GedAus(aHead(iGed).ToString.Split("¤"c)) : Next
        For iGed = 0 To aIndi.Count - 1
          GedAus(aIndi(iGed).ToString.Split("¤"c))
        Next
        For iGed = 0 To aFam.Count - 1 : GedAus(aFam(iGed).ToString.Split("¤"c)) : Next
        For iGed = 0 To aOthr.Count - 1
          GedAus(aOthr(iGed).ToString.Split("¤"c))
        Next
        WriteTss(lMs(31))
        cmdSave.ForeColor = SystemColors.ControlText
        oFiW.Close() : CheckOpenLogFile() : oFiLog.WriteLine(iCntGedN.ToString("#,##0") + lMs(30))
      Catch ex As Exception
        If MessageBox.Show(Base.InsDat(lMs(6), "WriteGedNew", sGedFiNaN, "", "") + ex.Message + lMs(7) + lMs(11), _
             lMs(8), MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
          If oFiW IsNot Nothing Then oFiW.Close()
          End
        Else
          boRepeat = True
          If oFiW IsNot Nothing Then oFiW.Close()
        End If
      End Try
    Loop While boRepeat
    boGedSaved = True
  End Sub

  ''' <summary>
  ''' Writes one record split on "¤" and skips empty parts, such as those a trailing separator
  ''' leaves, counting only the lines actually written.
  ''' </summary>
  Private Sub GedAus(sBuff() As String)
    If sBuff.Length = 0 Then Exit Sub
    For i = 0 To sBuff.Length - 1
      If sBuff(i).Length > 0 Then
        oFiW.WriteLine(sBuff(i)) : iCntGedN += 1
      End If
    Next
  End Sub

  ''' <summary>
  ''' The first char of the text picks the style: "!" red and "?" highlight on the main label, "|"
  ''' red and "$" highlight on the second label; that char is dropped and a space is put in front.
  ''' An empty text clears both labels.
  ''' </summary>
  Private Sub WriteTss(sTxt As String)
    tssLabel.Visible = True : tssLabelB.Visible = False
    tssLabel.Text = "" : tssLabel.ForeColor = SystemColors.ControlText
    tssLabelB.Text = "" : tssLabelB.ForeColor = SystemColors.ControlText
    If sTxt.Length > 0 Then
      If sTxt.StartsWith("!") Then
        tssLabel.ForeColor = Color.Red : tssLabel.Text = " " + sTxt.Remove(0, 1)
      ElseIf sTxt.StartsWith("?") Then
        tssLabel.ForeColor = SystemColors.Highlight : tssLabel.Text = " " + sTxt.Remove(0, 1)
      ElseIf sTxt.StartsWith("|") Then
        tssLabel.Visible = False : tssLabelB.Visible = True : tssLabelB.ForeColor = Color.Red
        tssLabelB.Text = " " + sTxt.Remove(0, 1)
      ElseIf sTxt.StartsWith("$") Then
        tssLabel.Visible = False : tssLabelB.Visible = True
        tssLabelB.ForeColor = SystemColors.Highlight : tssLabelB.Text = " " + sTxt.Remove(0, 1)
      Else
        tssLabel.Text = " " + sTxt
      End If
    End If
  End Sub

  ''' <summary>
  ''' Both paths are shortened again to the new widths, so the shortened text always fits the
  ''' current layout.
  ''' </summary>
  Private Sub LblGedFileNew_SizeChanged(sender As Object, e As EventArgs) Handles lblGedFileNew.SizeChanged
    txtGedDatei.Text = Base.BuildShortPath(sGedFiNaO, txtGedDatei.Width, txtGedDatei.Font)
    lblGedFileNew.Text = Base.BuildShortPath(sGedFiNaN, lblGedFileNew.Width, lblGedFileNew.Font)
  End Sub

  ''' <summary>
  ''' Sets the form texts, tooltips and all lMs messages in German, or only tooltips and lMs in
  ''' English, where the other captions keep their designer values. Messages that begin with "!" are
  ''' shown in red by WriteTss, and "%1" and "%2" are filled in by Base.InsDat.
  ''' </summary>
  Private Sub GetLngData(boDe As Boolean)
    ' Tooltips
    If boDe Then
      Me.Text = "GSP Spezial - " + sPgmName
      lblTitel.Text = "Prüft SEX von HUSB und WIFE und erlaubt Korrektur"
      tabBase.Text = " Basis Daten " : tabExpl.Text = " Erklärung "
      lblExplain1.Text = "Das Programm überprüft für jeden FAM Datensatz die HUSB und " + _
                "WIFE Referenzen und die dazu gespeicherten SEX Werte und erlaubt eine Korrektur " + _
                "des SEX Wertes bzw. ein Tausch von HUSB und WIFE Referenzen."
      lblExplain2.Text = "Es erfolgt KEINE Prüfung auf Struktur, Syntax oder Datenfehler !"
      grpGedDatei.Text = "Verarbeitung der ged-Datei"
      cmdSave.Text = "Speicher"
      lblGedNeu.Text = "Ergebnis-Datei - gespeichert unter:" : grpFinding.Text = "Gefundene Diskrepanzen" : grpOtion.Text = "Optionen für Konvertierung"
      cmdModH.Text = "Ändere SEX von HUSB"
      cmdModW.Text = "Ändere SEX von WIFE" : lblTotalFound.Text = "Streiche immer leere Zeilen"
      cmdNeu.Text = "&Neu" : cmdClose.Text = "S&chließen"
      lblGenExpl24.Text = "Es erfolgt KEINE Überpfüfung auf Syntax und Daten-Fehler der ged-Datei ! " + vbCrLf + _
                "Die ""GSP Analyse- uand Validier-Programme"" helfen hier"
      ToolTip1.SetToolTip(cmdHW, "Austausch von HUSB + WIFE Ids oder, bei nur 1 Person" + vbCrLf + _
                          "Wechsel der Zuordnung HUSB <> WIFE")
      ToolTip1.SetToolTip(cmdModH, "Austausch des SEX Wertes bei HUSB")
      ToolTip1.SetToolTip(cmdModW, "Austausch des SEX Wertes bei WIFE")
      ToolTip1.SetToolTip(chkAutoNext, "Wechselt nach Korrektur des Fehlers automatisch zur nächsten Diskrepanz")
      ToolTip1.SetToolTip(cmdNext, "Wechselt zur nächsten Diskrepanz")
      ToolTip1.SetToolTip(cmdSave, "Speichert die Ergebnis-Datei und setzt die Farbe zurück")
      ToolTip1.SetToolTip(cmdFiNaUp, "Verschiebt den Dateinamen der Ergebnisdatei in die zu untersuchende ged-Datei" + vbCrLf + _
                                     "um den nächsten Durchlauf zu starten.")
      ToolTip1.SetToolTip(cmdNext, "Wechselt zur nächsten Diskrepanz")
      ToolTip1.SetToolTip(cmdGedLade, "Laden einer Gedcom Datei (*.ged)")
      ToolTip1.SetToolTip(cmdTxtGedEdit, "Editieren der ged-Datei mittels Texteditor bzw. GedShow")
      ToolTip1.SetToolTip(cmdEditTxtN, "Editieren der ged-Datei mittels Texteditor bzw. GedShow")
      ToolTip1.SetToolTip(cmdWinMerge, "Startet, sofern installiert, Hilfsprogramm ""WinMerge"" mit" + vbCrLf + _
                          " - der Original ged-Datei" + vbCrLf + _
                          " - der Ergebnis-Datei und" + vbCrLf + _
                          "und erstellt den Datei Vergleich.")
      ToolTip1.SetToolTip(cmdNeu, "Initialisiere Einträge")
      ToolTip1.SetToolTip(cmdStart, "Startet die Verarbeitung")
      ToolTip1.SetToolTip(cmdEditLog, "Editieren der log-Datei mittels Texteditor")
      ToolTip1.SetToolTip(cmdClose, "Schliesst das Programm." + vbCrLf + _
                          "Fragt bei orangem ""Speicher"", ob die Ergebnis-Datei gespeichert werden soll." + vbCrLf + _
                          "Wird hierbei nicht gespeichert, gehen die geänderten Daten verloren.")
      lMs(0) = "!ged-Datei nicht gefunden, bitte korrigieren"
      lMs(1) = "Sie können nun korrigieren"
      lMs(2) = "Lade eine ged-Datei"
      lMs(3) = "Wegen fehlender Lizenz keine Ausgabe möglich"       ' Lizenz, keine Menü
      lMs(4) = "Programm Nachricht"
      lMs(5) = "Diese Version ist nicht mehr lauffähig." & vbCrLf & "Bitte besorgen Sie sich eine neue Version"  ' Licence invalid
      lMs(6) = "Fehlernachricht in Modul [ %1 ] bei ""%2"": " & vbCrLf
      lMs(7) = vbCrLf & "Datei konnte nicht gespeichert werden."
      lMs(8) = "Info über Ausnahmefehler / Datei Fehler"
      lMs(9) = "! Aktion abgebrochen"
      lMs(10) = "Speicherplatz der ini-Datei"
      lMs(11) = vbCrLf + vbCrLf + "Geben Sie die Datei durch Schließen des entsprechenden Programms " + _
                 "(Editor, ...) frei und versuchen Sie es danach erneut." + vbCrLf + _
                 """Abbrechen"" beendet das Programm und die geänderte Daten gehen verloren !"
      lMs(12) = "Erstellt am " : lMs(13) = " - " + sPgmName + " Version: " : lMs(14) = "Basis: """
      lMs(15) = """ vom "
      lMs(16) = _
        "Geänderte Datei wurde noch nicht gespeichert!" + vbCrLf + vbCrLf + _
        "Soll die Datei jetzt gespeichert werden?"
      lMs(17) = "Sie haben bereits Daten geändert, aber noch nicht gespeichert!" + _
              vbCrLf + vbCrLf + "Soll die Datei neu eingelesen werden ohne " + _
                "die bisherigen Daten zu speichern?"
      lMs(18) = "Lese Daten - "
      lMs(19) = "!Mindestens 1 der beiden ged-Dateien fehlt"
      lMs(20) = "Zeilen gelesen: "
      lMs(21) = "Datei ""%1"" gespeichert"
      lMs(22) = "Zeile Nr. %1 ""%2"" Ziffer + Tag fehlen"
      lMs(23) = ": Lesen Daten abgeschlossen" : lMs(24) = ": Analyse abgeschlossen"
      lMs(25) = "Aufbereitung INDI > FAM Daten"
      lMs(26) = "Prüfe Geschlecht"
      lMs(27) = ": Verarbeitung abgeschlossen"
      lMs(28) = ": Ergebnis-Datei geschrieben" : lMs(29) = " Zeilen gelesen" : lMs(30) = " Zeilen in Ergebnis-Datei geschrieben" : lMs(31) = "Ergebnis-Datei gespeichert"
      lMs(32) = "geändert durch ""%1"" " : lMs(33) = "von Original Datei ""%1"" vom:"
      lMs(34) = "Leere Datei" : lMs(35) = """0 HEAD"" Zeile fehlt -> Datei """
      lMs(36) = "Unbekannte Kodierung CHAR ""%1"" im HEADer (Kopf)"
      lMs(37) = "Diskrepanzen gefunden: "
      lMs(38) = "Noch offen: "
      lMs(39) = vbCrLf + "Durchgeführte Änderungen:"
      lMs(40) = "!Die Ergebnis-Datei muss erst gespeichert werden - dann erneut versuchen"
      lMs(41) = "nicht lizenziert"
      lMs(42) = "CorSexHusbWife.pdf"
      lMs(43) = " nicht gefunden"
    Else
      ' ToolTips
      ToolTip1.SetToolTip(cmdHW, "Exchange of HUSB and WIFE Ids or, if only 1 person exists" + vbCrLf + _
                          "switch between HUSB and WIFE")
      ToolTip1.SetToolTip(cmdModH, "Exchange the SEX value for HUSB")
      ToolTip1.SetToolTip(cmdModW, "Exchange the SEX value for WIFE")
      ToolTip1.SetToolTip(chkAutoNext, "Opens after correction of the error automatically the next discrepancy")
      ToolTip1.SetToolTip(cmdNext, "Opens the next discrepancy")
      ToolTip1.SetToolTip(cmdSave, "Saves the modified file and sets the color to default")
      ToolTip1.SetToolTip(cmdFiNaUp, "Moves the file name of the modified file into the field" + vbCrLf + _
                          "for the ged-file to be analyzed for a 2nd run.")
      ToolTip1.SetToolTip(cmdGedLade, "Opens a Gedcom file (*.ged)")
      ToolTip1.SetToolTip(cmdTxtGedEdit, "Edit the ged-file by the text editor")
      ToolTip1.SetToolTip(cmdEditTxtN, "Edit the ged-file by the text editor")
      ToolTip1.SetToolTip(cmdWinMerge, "Starts, if installed, the Utility pgm ""WinMerge"" with" + vbCrLf + _
                          " - the original ged-file" + vbCrLf + _
                          " - the modified ged-file and" + vbCrLf + _
                          "and performs the data comparison.")
      ToolTip1.SetToolTip(cmdNeu, "Initialize values")
      ToolTip1.SetToolTip(cmdStart, "Starts processing")
      ToolTip1.SetToolTip(cmdEditLog, "Edit the log-file by the text editor")
      ToolTip1.SetToolTip(cmdClose, "Closes the program." + vbCrLf + _
                          "In case of an orange ""Save"", the program asks to store the modified file." + vbCrLf + _
                          "If the file shouldn't be stored, the modified data will be lost.")
      lMs(0) = "!ged-file not found, please correct"
      lMs(1) = "You may correct now"
      lMs(2) = "Load a ged-file"
      lMs(3) = "Due to missing license output impossible"  ' Lizenz, keine Menü
      lMs(4) = "Program message" ' MessageBox format
      lMs(5) = "This version will no longer run." & vbCrLf & "Please look for a new version" ' License invalid
      lMs(6) = "Error message in module [ %1 ] for ""%2"": " & vbCrLf
      lMs(7) = vbCrLf & "File couldn't be stored."
      lMs(8) = "Info about exception error / File error"
      lMs(9) = "! Action aborted"
      lMs(10) = "Saving location of ini-file"
      lMs(11) = vbCrLf + vbCrLf + "Release the file by closing the affected program (editor, ...) " + _
                 "and then retry." + vbCrLf + _
                 """Cancel"" will close the program and the modified data will be lost !"
      lMs(12) = "Created at " : lMs(13) = " - " + sPgmName + " version: " : lMs(14) = "Base: """
      lMs(15) = """ from "
      lMs(16) = "Modified file not yet saved!" + vbCrLf + vbCrLf + _
            "Should the file be saved now?"
      lMs(17) = "You already modified data, but they are not yet saved!" + _
                vbCrLf + vbCrLf + "Do you really want to read the file again without saving " + _
              "the already modified data?"
      lMs(18) = "Reading data - "
      lMs(19) = "!At least 1 of both ged-files missing"
      lMs(20) = "Lines read: "
      lMs(21) = "File ""%1"" saved"
      lMs(22) = "Line nbr. %1 ""%2"" digit + tag missing"
      lMs(23) = ": Reading data completed" : lMs(24) = ": Analysis completed"
      lMs(25) = "Preparation INDI > FAM data"
      lMs(26) = "Check sex values"
      lMs(27) = ": Processing completed"
      lMs(28) = ": Modified ged-file written" : lMs(29) = " Total lines read" : lMs(30) = " Total lines written to modified file" : lMs(31) = "Modified file saved"
      lMs(32) = "modified by ""%1"" " : lMs(33) = "from original file ""%1"" dated: "
      lMs(34) = "Empty file" : lMs(35) = """0 HEAD"" line missing -> file """
      lMs(36) = "Unknown CharSet ""%1"" in HEAD"
      lMs(37) = "Total Differences found: "
      lMs(38) = "Still open: "
      lMs(39) = vbCrLf + "Modifications done:"
      lMs(40) = "!The modified file must first be saved - then try it again"
      lMs(41) = "not licensed"
      lMs(42) = "CorSexHusbWife_e.pdf"
      lMs(43) = " not found"
    End If
  End Sub

End Class
