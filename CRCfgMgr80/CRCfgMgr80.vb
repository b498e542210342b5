Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports Microsoft.Win32

' Gerenciador de Configuração: lê a configuração de uma versão do sistema no registro
' (HKLM\SOFTWARE\Humanus\<versao>) e os registros de conexão do arquivo Conexoes.xml.

Public Class CRCfgAplicativo
    Public CR_DirSistema As String = ""
End Class

Public Class CRCfgConexao
    Public CR_DSNRelatorios As String = ""
End Class

Public Class CRGerenciadorConfiguracao
    ' Retorna Nothing quando a chave Aplicativo da versão não existe.
    Public Function CR_CarregaCfgAplicativo(ByVal pVersao As String) As CRCfgAplicativo
        Dim sValor As String = fLeValor(pVersao, "Aplicativo", "DirSistema")
        If sValor Is Nothing Then Return Nothing
        CR_CarregaCfgAplicativo = New CRCfgAplicativo
        CR_CarregaCfgAplicativo.CR_DirSistema = sValor
    End Function

    ' Retorna Nothing quando a chave Conexao da versão não existe.
    Public Function CR_CarregaCfgConexao(ByVal pVersao As String) As CRCfgConexao
        Dim sValor As String = fLeValor(pVersao, "Conexao", "DSNRelatorios")
        If sValor Is Nothing Then Return Nothing
        CR_CarregaCfgConexao = New CRCfgConexao
        CR_CarregaCfgConexao.CR_DSNRelatorios = sValor
    End Function

    ' Nothing sem a chave; "" sem o valor.
    Private Function fLeValor(ByVal pVersao As String, ByVal pChave As String, ByVal pNome As String) As String
        Dim oChave As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Humanus\" & pVersao & "\" & pChave, False)
        If oChave Is Nothing Then Return Nothing
        fLeValor = CStr(oChave.GetValue(pNome, ""))
        oChave.Close()
    End Function
End Class

''' <summary>
''' Um registro de conexão de Conexoes.xml.
''' </summary>
Public Class CRRegConexao
    Public DSNDefault, Metodo, OleDBNET, ProtIntSec, TipoBD, UseSPAppRole As Short
    Public FonteDados, PathBD, Servidor, UserID, UserPWD As String
    Public PersistSecInfo, Trusted As Boolean
End Class

Public Class CRRegConexaoMgr
    ' Pasta de Conexoes.xml, terminada em "\".
    Public DirSistema As String = ""

    ''' <summary>
    ''' Um CRRegConexao por elemento Conexao, na ordem do arquivo; Nothing sem o arquivo. Cada
    ''' elemento filho dá o valor do campo de mesmo nome; o que falta fica no padrão.
    ''' </summary>
    Public Function BuscaRegistros(ByVal pVersao77 As Boolean) As Collection
        ' pVersao77 vem True na versão 7.7; nada mostra o que ela muda, então a leitura é a mesma.
        Dim oXml As New XmlDocument
        Dim oReg As CRRegConexao

        If Not File.Exists(DirSistema & "Conexoes.xml") Then Return Nothing
        oXml.Load(DirSistema & "Conexoes.xml")
        BuscaRegistros = New Collection
        For Each oConexao As XmlNode In oXml.SelectNodes("/Conexoes/Conexao")
            oReg = New CRRegConexao
            For Each oCampo As XmlNode In oConexao.SelectNodes("*")
                CallByName(oReg, oCampo.Name, CallType.Let, oCampo.InnerText)
            Next
            BuscaRegistros.Add(oReg)
        Next
    End Function
End Class
