' STAND-IN for the licence check of OFB-Base.dll. The maker's licence files and their verification
' are not available, so no licence is ever found: a needed licence is always refused.
Partial Public Class OFB_Base

  ''' <summary>
  ''' 2 when the version date xDat (yyMMdd, "999999" never runs out) lies before today, else 1 when
  ''' a licence is needed, else 0.
  ''' </summary>
  Public Function GetLizenz(sxDat As String, xDat As String, boLicNeeded As Boolean, aDirs() As String) As Integer
    If xDat <> "999999" AndAlso xDat < Now.ToString("yyMMdd") Then Return 2
    Return IIf(boLicNeeded, 1, 0)
  End Function

End Class
