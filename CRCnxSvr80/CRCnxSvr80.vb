Option Strict Off
Option Explicit On

' Servidor de Conexões: a conexão ativa que o CRGerenciadorConexao publica para os demais
' componentes do processo.

''' <summary>
''' Os campos de uma conexão, como o chamador os passa e recebe; FonteDados Nothing quer dizer
''' nenhuma.
''' </summary>
Public Structure TD_ConexaoAtiva
    Public DSNDefault, Metodo, OleDBNET, ProtIntSec, TipoBD, UseSPAppRole As Short
    Public FonteDados, PathBD, Servidor, UserID, UserPWD As String
    Public PersistSecInfo, Trusted As Boolean
End Structure

Public Class CRConexao
    Public DSNDefault, Metodo, OleDBNET, ProtIntSec, TipoBD, UseSPAppRole As Short
    Public FonteDados, PathBD, Servidor, UserID, UserPWD As String
    Public PersistSecInfo, Trusted As Boolean
End Class

Public Class CRServidorConexoes
    ' Uma só conexão ativa por processo, vista por toda instância.
    Private Shared mConexaoAtiva As New CRConexao

    Public ReadOnly Property ConexaoAtiva() As CRConexao
        Get
            ConexaoAtiva = mConexaoAtiva
        End Get
    End Property
End Class
