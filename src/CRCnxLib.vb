' Shared module state written by the connection manager: chosen-record index, system directory and
' version.
Option Strict Off
Option Explicit On

Friend Module CRCnxLib
    Public giPtr As Short ' Index-Base-1
    Public mDirRoot As String = ""
    Public gfSelecaoOK As Boolean
    Public iVersaoHumanus As String = ""
End Module
