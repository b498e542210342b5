Option Strict Off
Option Explicit On

Imports System.Data.Odbc

' SUBSTITUTO (stand-in) do Microsoft ADO, biblioteca COM que o Linux não tem; só os membros que
' src/ chama. Uma cadeia ODBC ("DSN=...") vai ao System.Data.Odbc (unixODBC): Open conecta de
' verdade, Execute roda o comando, e um comando de Stored Procedure roda {call nome(?, ...)}.
' Uma cadeia OLE DB ("Provider=...": Jet, SQLOLEDB, OraOLEDB, que não há aqui) não abre nada:
' Open e cada comando escrevem uma linha na saída de erro, com os valores que iriam ao servidor.

Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

Public Enum DataTypeEnum
    adVarChar = 200
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Enum CommandTypeEnum
    adCmdStoredProc = 4
End Enum

Public Class Connection
    Public ConnectionTimeout As Integer = 15
    Public CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    ' Nothing numa conexão OLE DB.
    Friend mOdbc As OdbcConnection
    Public State As ObjectStateEnum = ObjectStateEnum.adStateClosed

    ' Como no ADO, Open numa conexão já aberta falha.
    Public Sub Open(ByVal ConnectionString As String)
        If State = ObjectStateEnum.adStateOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
        mOdbc = Nothing
        If ConnectionString.StartsWith("DSN=", StringComparison.OrdinalIgnoreCase) Then
            mOdbc = New OdbcConnection(ConnectionString)
            mOdbc.ConnectionTimeout = ConnectionTimeout
            mOdbc.Open()
        Else
            Console.Error.WriteLine("ADODB (substituto) Open: " & ConnectionString)
        End If
        State = ObjectStateEnum.adStateOpen
    End Sub

    Public Sub Close()
        If mOdbc IsNot Nothing Then mOdbc.Close()
        State = ObjectStateEnum.adStateClosed
    End Sub

    Public Sub Execute(ByVal CommandText As String)
        If mOdbc Is Nothing Then
            Console.Error.WriteLine("ADODB (substituto) Execute: " & CommandText)
        Else
            Call New OdbcCommand(CommandText, mOdbc).ExecuteNonQuery()
        End If
    End Sub
End Class

Public Class ConnectionClass
    Inherits Connection
End Class

Public Class ParameterClass
    Public Name As String
    Public Value As Object
End Class

Public Class Parameters
    Inherits List(Of ParameterClass)
    Public Sub Append(ByVal Object_ As ParameterClass)
        Add(Object_)
    End Sub
End Class

Public Class CommandClass
    Public CommandText As String
    Public CommandType As CommandTypeEnum
    Public ActiveConnection As Connection
    Public ReadOnly Parameters As New Parameters

    Public Function CreateParameter(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal Direction As ParameterDirectionEnum, ByVal Size As Integer) As ParameterClass
        CreateParameter = New ParameterClass
        CreateParameter.Name = Name
    End Function

    ' Só comandos de Stored Procedure, como src/ os faz.
    Public Sub Execute()
        Dim sCall As String = "{call " & CommandText & "(" & String.Join(", ", Parameters.ConvertAll(Function(p) "?")) & ")}"
        If ActiveConnection.mOdbc Is Nothing Then
            Console.Error.WriteLine("ADODB (substituto) Execute: " & sCall & " " & String.Join(", ", Parameters.ConvertAll(Function(p) p.Name & "='" & CStr(p.Value) & "'")))
        Else
            Dim oCmd As New OdbcCommand(sCall, ActiveConnection.mOdbc)
            For Each p As ParameterClass In Parameters
                oCmd.Parameters.AddWithValue(p.Name, p.Value)
            Next
            oCmd.ExecuteNonQuery()
        End If
    End Sub
End Class
