Option Strict Off
Option Explicit On

Imports CRCnxMgr80
Imports CRCnxSvr80

' Exemplo: chama o Gerenciador de Conexão como um programa do sistema.
' Uso: Exemplo.exe versao [/s] [/b1] [/fonte:NOME] [/nro:N] [/dir:PASTA /rel:DSN] [/cursor:N]
Module Exemplo
    ''' <summary>
    ''' The first argument is the version and is required; every later argument is a switch of the
    ''' form /name or /name:value.
    ''' </summary>
    <STAThread()> Function Main(ByVal args() As String) As Integer
        Dim oGer As New CRGerenciadorConexao
        Dim lConexao As New TD_ConexaoAtiva
        Dim bSilencioso, bB1 As Boolean
        Dim sDir, sRel, sValor As String
        Dim iCursor As Short

        sDir = "" : sRel = ""
        oGer.CR_Versao = args(0)
        For Each sArg As String In args.Skip(1)
            ' The value is the text after the first colon, so "/nro:3" gives "3". With no colon
            ' InStr returns 0 and the whole argument is taken, but the switches that have no value
            ' ignore it.
            sValor = Mid(sArg, InStr(sArg, ":") + 1)
            ' Only the part before the first colon is matched, and it is lowercased, so "/NRO:3"
            ' and "/nro:3" are treated the same.
            Select Case LCase(Split(sArg, ":")(0))
                Case "/s" : bSilencioso = True
                Case "/b1" : bB1 = True
                Case "/fonte" : lConexao.FonteDados = sValor
                Case "/nro" : oGer.CR_NroDSNSilencioso = CShort(sValor)
                Case "/dir" : sDir = sValor
                Case "/rel" : sRel = sValor
                Case "/cursor" : iCursor = CShort(sValor)
            End Select
        Next
        Try
            ' The six-argument overload runs only when /dir is given. The tests show that the
            ' folder and the report DSN passed this way let the call work without the version's
            ' registry key.
            If sDir <> "" Then
                lConexao = oGer.CR_AbreConexao(iCursor, bSilencioso, lConexao, sDir, sRel, bB1)
            Else
                lConexao = oGer.CR_AbreConexao(iCursor, bSilencioso, lConexao, bB1)
            End If
        Catch ex As Exception
            ' Err.Number carries the numeric code of the failure, such as 1014, 1030 or 665 in the
            ' tests.
            Console.WriteLine("Erro " & Err.Number & ": " & ex.Message)
            Return 1
        End Try
        ' Nothing here means no source was chosen, for example after Cancel. That is a normal
        ' outcome, so the exit code stays 0.
        If lConexao.FonteDados Is Nothing Then
            Console.WriteLine("Nenhuma Fonte de Dados escolhida.")
            Return 0
        End If
        Console.WriteLine("FonteDados: " & lConexao.FonteDados)
        Console.WriteLine("CR_BDCnxString: " & oGer.CR_BDCnxString)
        Console.WriteLine("CR_BDCnxStrRelats: " & oGer.CR_BDCnxStrRelats)
        Console.WriteLine("CR_BDRegConexao: " & oGer.CR_BDRegConexao.FonteDados)
        ' A new instance still shows the call's connection, because the active connection is a
        ' shared field.
        Console.WriteLine("ConexaoAtiva: " & New CRServidorConexoes().ConexaoAtiva.FonteDados)
        Return 0
    End Function
End Module
