Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds the form as Load leaves it after the licence check, on a ged file written to a new folder.
''' The form is shown, as FillLiBoErr reads lblOk.Visible back, with its Load handler taken off.
''' </summary>
Public Module FormHelper
  ''' <summary>
  ''' F1: HUSB F and WIFE M; F2: WIFE M; F3: HUSB F; F4: WIFE M alone; F5 correct.
  ''' </summary>
  Public Const sTree As String = "0 HEAD|1 SOUR TEST|1 CHAR UTF-8|" &
    "0 @I1@ INDI|1 NAME Anna /A/|1 SEX F|0 @I2@ INDI|1 NAME Bert /B/|1 SEX M|" &
    "0 @I3@ INDI|1 NAME Carl /C/|1 SEX M|0 @I4@ INDI|1 NAME Dirk /D/|1 SEX M|" &
    "0 @I5@ INDI|1 NAME Eva /E/|1 SEX F|0 @I6@ INDI|1 NAME Fritz /F/|1 SEX M|0 @I7@ INDI|1 NAME Gina /G/|1 SEX F|" &
    "0 @F1@ FAM|1 HUSB @I1@|1 WIFE @I2@|0 @F2@ FAM|1 HUSB @I3@|1 WIFE @I4@|" &
    "0 @F3@ FAM|1 HUSB @I5@|1 WIFE @I7@|0 @F4@ FAM|1 WIFE @I6@|0 @F5@ FAM|1 HUSB @I3@|1 WIFE @I7@|0 TRLR"

  Public Function NewDir() As String
    Dim sDir As String = Path.Combine(Path.GetTempPath, "shw" + Guid.NewGuid.ToString("N"))
    Directory.CreateDirectory(sDir)
    Return sDir
  End Function

  Public Function NewForm(Optional sGed As String = sTree, Optional boDe As Boolean = False) As CorSexHusbWife.CorSexHusbWife
    Dim sDir As String = NewDir(), sFile As String = Path.Combine(sDir, "tree.ged")
    File.WriteAllText(sFile, sGed.Replace("|", vbCrLf) + vbCrLf)
    Dim oForm As New CorSexHusbWife.CorSexHusbWife
    GetType(Form).GetEvent("Load").RemoveEventHandler(oForm, [Delegate].CreateDelegate(GetType(EventHandler), oForm,
      GetType(CorSexHusbWife.CorSexHusbWife).GetMethod("CorSexHusbWife_Load", BindingFlags.NonPublic Or BindingFlags.Instance)))
    oForm.Show()
    Run(oForm, "GetLngData", boDe)
    SetF(oForm, "sIniDir", sDir) : SetF(oForm, "sIniFile", sDir + "\CorSexHusbWife.ini")
    SetF(oForm, "sGedFiNaO", sFile) : Run(oForm, "GetFileNames")
    Return oForm
  End Function

  Public Function Run(oForm As Object, sName As String, ParamArray aArg() As Object) As Object
    Return oForm.GetType.GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, aArg)
  End Function

  Public Sub Click(oForm As Object, sName As String)
    Run(oForm, sName, Nothing, EventArgs.Empty)
  End Sub

  Public Function GetF(oForm As Object, sName As String) As Object
    Return oForm.GetType.GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oForm)
  End Function

  Public Sub SetF(oForm As Object, sName As String, oValue As Object)
    oForm.GetType.GetField(sName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm, oValue)
  End Sub

  ''' <summary>A script that writes its arguments, then the content of its first file, to sOut.</summary>
  Public Function NewRecorder(ByRef sOut As String) As String
    Dim sDir As String = NewDir(), sScript As String = Path.Combine(sDir, "recorder.sh")
    sOut = Path.Combine(sDir, "args.txt")
    File.WriteAllText(sScript, "#!/bin/sh" + vbLf + "{ echo ""$@""; cat ""$1""; } > " + sOut + ".tmp && mv " + sOut + ".tmp " + sOut + vbLf)
    Process.Start("chmod", "+x " + sScript).WaitForExit()
    Return sScript
  End Function

  ''' <summary>The lines the recorder wrote, once it has run.</summary>
  Public Function WaitRecord(sOut As String) As String()
    For i = 1 To 100
      If File.Exists(sOut) Then Exit For
      Thread.Sleep(100)
    Next
    Return File.ReadAllLines(sOut)
  End Function

  ''' <summary>The log as written so far; the open log is closed first, as Edit Log does.</summary>
  Public Function ReadLog(oForm As Object) As String
    Try : GetF(oForm, "oFiLog").Close() : Catch ex As Exception : End Try
    Return File.ReadAllText(GetF(oForm, "sFiLog"))
  End Function
End Module
