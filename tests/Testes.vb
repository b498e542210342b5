Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit
Imports CRCnxMgr80
Imports CRCnxSvr80
Imports VBLibrary

' Os diálogos usam o laço de mensagens desta thread: um teste por vez.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Cada teste chama o CRGerenciadorConexao como um programa do sistema: registro do Mono (HKLM),
''' Conexoes.xml numa pasta temporária e o DSN FOLHA de tests/odbc.ini (ODBCINI), no PostgreSQL local.
''' </summary>
Public Class CRGerenciadorConexaoTestes
    ''' <summary>
    ''' The three records cover the cases the tests need. RH is OLE DB (Metodo 1) with TipoBD 2 and
    ''' an application role. FOLHA is ODBC (Metodo 0) and is the only record with DSNDefault 1.
    ''' PONTO is OLE DB with TipoBD 0 and a file path.
    ''' </summary>
    Const RH As String = "<Conexao><FonteDados>RH</FonteDados><Metodo>1</Metodo><TipoBD>2</TipoBD><Servidor>SRVRH</Servidor><UserID>rhapp</UserID><UserPWD>segredo</UserPWD><UseSPAppRole>1</UseSPAppRole></Conexao>"
    Const FOLHA As String = "<Conexao><FonteDados>FOLHA</FonteDados><Metodo>0</Metodo><TipoBD>3</TipoBD><UserID>humanus</UserID><UserPWD>humanus</UserPWD><DSNDefault>1</DSNDefault></Conexao>"
    Const PONTO As String = "<Conexao><FonteDados>PONTO</FonteDados><Metodo>1</Metodo><TipoBD>0</TipoBD><PathBD>/dados/ponto.mdb</PathBD></Conexao>"

    ' Registro da versão (DSNRelatorios RELAT) e <pasta>/Bin/Conexoes.xml; devolve a pasta.
    Private Function Prepara(ByVal pVersao As String, ByVal pConexoes As String, Optional ByVal pDsnInformado As String = "0") As String
        ' Each version gets its own folder under the temp path, and each call rewrites
        ' Conexoes.xml there.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "crcnx-" & pVersao)
        Directory.CreateDirectory(Path.Combine(sDir, "Bin"))
        File.WriteAllText(Path.Combine(sDir, "Bin", "Conexoes.xml"), "<Conexoes>" & pConexoes & "</Conexoes>")
        ' Passing False means there is no error if the key is missing. Values left by an earlier
        ' run are cleared, so only what is set below remains.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Humanus\" & pVersao, False)
        With Registry.LocalMachine.CreateSubKey("SOFTWARE\Humanus\" & pVersao & "\Aplicativo")
            .SetValue("DirSistema", sDir)
            ' "1" makes the dialog ask for a typed name instead of showing the list (test t3). The
            ' default "0" shows the list.
            .SetValue("DsnInformado", pDsnInformado)
        End With
        ' The report string uses RELAT unless TipoBD 2 builds it from server and database, for
        ' example "DSN=RELAT;UID=u;PWD=p".
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Humanus\" & pVersao & "\Conexao").SetValue("DSNRelatorios", "RELAT")
        Prepara = sDir
    End Function

    Private Function Gerenciador(ByVal pVersao As String, Optional ByVal pNro As Short = 0) As CRGerenciadorConexao
        Gerenciador = New CRGerenciadorConexao
        Gerenciador.CR_Versao = pVersao
        Gerenciador.CR_NroDSNSilencioso = pNro
    End Function

    ''' <summary>
    ''' Faz a chamada; cada passo roda no formulário do alto (o diálogo ou a sua mensagem), um a um,
    ''' pelo laço de mensagens aberto. Um diálogo ainda aberto depois do último passo é fechado, e
    ''' o teste falha.
    ''' </summary>
    Private Function ComDialogo(ByVal pChamada As Func(Of TD_ConexaoAtiva), ByVal ParamArray pPassos() As Action(Of Form)) As TD_ConexaoAtiva
        ' The steps are driven by WinForms timers on this thread. They tick only while the code
        ' under test runs a modal message loop, so a tick always finds the open dialog.
        Dim oTimers As New List(Of Timer)
        Dim oErro As Exception = Nothing
        ' Agenda is declared first so that the lambda can schedule itself recursively.
        Dim Agenda As Action(Of Integer) = Nothing
        Agenda = Sub(i)
                     Dim oTimer As New Timer With {.Interval = 300}
                     oTimers.Add(oTimer)
                     AddHandler oTimer.Tick, Sub()
                                                 oTimer.Stop()
                                                 ' The open forms are captured before the step runs.
                                                 ' The last one is the most recently opened: the
                                                 ' dialog, or a message box over it.
                                                 Dim oForms = Application.OpenForms.Cast(Of Form).ToList()
                                                 Try
                                                     ' A tick with no step left means a form is still
                                                     ' open after the final step, which counts as a
                                                     ' failure.
                                                     If i = pPassos.Length Then Throw New Exception("diálogo aberto depois do último passo")
                                                     Agenda(i + 1)
                                                     ' The next step is scheduled before this one runs
                                                     ' because a step can block. For example, Enter with
                                                     ' an invalid name opens a modal message box inside
                                                     ' the step, and only the already running timer can
                                                     ' handle and close it.
                                                     pPassos(i)(oForms.Last())
                                                 Catch ex As Exception
                                                     oErro = ex
                                                     ' Closing every open form ends the modal loops, so
                                                     ' pChamada returns and the error is raised at 604.
                                                     oForms.ForEach(Sub(f) f.Close())
                                                 End Try
                                             End Sub
                     oTimer.Start()
                 End Sub
        Agenda(0)
        ' The call under test is run here. If it opens no dialog, the pending tick never fires,
        ' and the timer is disposed below.
        ComDialogo = pChamada()
        ' Timers that never ticked are disposed so that they cannot fire during a later test.
        oTimers.ForEach(Sub(t) t.Dispose())
        ' The error from the step is rethrown only after the call has returned, wrapped so the
        ' failure shows it came from a dialog step.
        If oErro IsNot Nothing Then Throw New Exception("passo do diálogo", oErro)
    End Function

    Private Function Ctl(ByVal f As Form, ByVal pNome As String) As Control
        ' Searching all children finds controls nested inside frames. If no control has the name,
        ' indexing with (0) throws.
        Ctl = f.Controls.Find(pNome, True)(0)
    End Function

    ' Um evento da janela, como o teclado ou o mouse o dariam.
    Private Sub Dispara(ByVal c As Control, ByVal pMetodo As String, ByVal e As EventArgs)
        ' The protected On... method of Control is invoked by reflection. The VB6 control classes
        ' override these methods to raise their own events, so the form's handlers run as if a key
        ' or the mouse had been used.
        GetType(Control).GetMethod(pMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Private Function Linhas(ByVal f As Form) As String()
        ' The rows are read through ToString, which for VB6ListBox items returns their text.
        Linhas = CType(Ctl(f, "List1"), ListBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    ' O texto da caixa de mensagem do Windows Forms do Mono, que então é fechada.
    Private Function Mensagem(ByVal f As Form) As String
        ' This relies on the non-public field msgbox_text of the message-box form, so it only
        ' works where that field exists.
        Mensagem = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        f.Close()
    End Function

    ''' <summary>
    ''' Returns Err.Number when the action throws, and 0 (the default return value) when it
    ''' succeeds.
    ''' </summary>
    Private Function NroErro(ByVal pAcao As Action) As Integer
        Try
            pAcao()
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' With no number, a silent open takes the record marked DSNDefault. The test checks that its
    ''' fields reach the return value, CR_BDRegConexao and the shared active connection, and that
    ''' the ODBC string is built from DSN, UID and PWD.
    ''' </summary>
    <Fact> Public Sub AberturaSilenciosaUsaORegistroPadrao()
        Prepara("t1", RH & FOLHA & PONTO)
        Dim oGer = Gerenciador("t1")
        Dim r = oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva)
        Assert.Equal({"FOLHA", "humanus", "3"}, {r.FonteDados, r.UserPWD, CStr(r.TipoBD)})
        Assert.Equal("FOLHA", oGer.CR_BDRegConexao.FonteDados)
        Dim oAtiva = New CRServidorConexoes().ConexaoAtiva
        Assert.Equal({"FOLHA", "humanus", "3"}, {oAtiva.FonteDados, oAtiva.UserID, CStr(oAtiva.TipoBD)})
        Assert.Equal("DSN=FOLHA;UID=humanus;PWD=humanus", oGer.CR_BDCnxString)
    End Sub

    <Fact> Public Sub Regras_EscolhaSilenciosa()
        Prepara("t1b", RH & FOLHA & PONTO)
        ' The silent number is a 1-based position in file order: 1 gives RH, 3 gives PONTO, and 9
        ' is past the three records, so it falls back to the default FOLHA.
        Assert.Equal("RH", Gerenciador("t1b", 1).CR_AbreConexao(0, True, New TD_ConexaoAtiva).FonteDados)
        Assert.Equal("PONTO", Gerenciador("t1b", 3).CR_AbreConexao(0, True, New TD_ConexaoAtiva).FonteDados)
        Assert.Equal("FOLHA", Gerenciador("t1b", 9).CR_AbreConexao(0, True, New TD_ConexaoAtiva).FonteDados)
        ' Sem registro padrão, o último.
        Prepara("t1c", RH & PONTO)
        ' Without a DSNDefault record, both an out-of-range number and 0 give the last record.
        Assert.Equal("PONTO", Gerenciador("t1c", 9).CR_AbreConexao(0, True, New TD_ConexaoAtiva).FonteDados)
        Assert.Equal("PONTO", Gerenciador("t1c").CR_AbreConexao(0, True, New TD_ConexaoAtiva).FonteDados)
        ' Um só registro é usado sem perguntar.
        Prepara("t1d", RH)
        ' ComDialogo with no steps fails if any dialog opens, so this proves that a single record
        ' is used without asking.
        Assert.Equal("RH", ComDialogo(Function() Gerenciador("t1d").CR_AbreConexao(0, False, New TD_ConexaoAtiva)).FonteDados)
    End Sub

    <Fact> Public Sub DialogoEscolheFiltraECancela()
        Prepara("t2", RH & FOLHA & PONTO)
        Dim oLinhas() As String = Nothing
        ' A busca filtra sem caixa; a linha filtrada leva ao seu registro; Enter confirma.
        Dim r = ComDialogo(Function() Gerenciador("t2").CR_AbreConexao(0, False, New TD_ConexaoAtiva),
                           Sub(f)
                               oLinhas = Linhas(f)
                               ' Typing "fol" and firing KeyUp filters without case sensitivity,
                               ' leaving only the FOLHA row.
                               Ctl(f, "txSearch").Text = "fol"
                               Dispara(Ctl(f, "txSearch"), "OnKeyUp", New KeyEventArgs(Keys.L))
                               Assert.Equal({"(ODBC)3-FOLHA"}, Linhas(f))
                               ' Row 0 of the filtered list resolves to FOLHA and not to RH, so
                               ' each row keeps its own record rather than relying on its list
                               ' position.
                               CType(Ctl(f, "List1"), VB6ListBox).ListIndex = 0
                               Dispara(Ctl(f, "List1"), "OnKeyUp", New KeyEventArgs(Keys.Enter))
                           End Sub)
        ' The row format is (method)TipoBD-FonteDados, where Metodo 1 shows OLEDB and 0 shows
        ' ODBC, as in "(OLEDB)2-RH".
        Assert.Equal({"(OLEDB)2-RH", "(ODBC)3-FOLHA", "(OLEDB)0-PONTO"}, oLinhas)
        Assert.Equal("FOLHA", r.FonteDados)
        ' Segunda chamada: o diálogo é novo (pB1 o mostra mesmo em silêncio); clique duplo.
        r = ComDialogo(Function() Gerenciador("t2").CR_AbreConexao(0, True, New TD_ConexaoAtiva, True),
                       Sub(f)
                           Ctl(f, "txSearch").Text = "H"
                           Dispara(Ctl(f, "txSearch"), "OnKeyUp", New KeyEventArgs(Keys.H))
                           oLinhas = Linhas(f)
                           CType(Ctl(f, "List1"), VB6ListBox).ListIndex = 0
                           Dispara(Ctl(f, "List1"), "OnDoubleClick", EventArgs.Empty)
                       End Sub)
        ' "H" matches RH and FOLHA but not PONTO. The rows were captured after the filter was
        ' applied.
        Assert.Equal({"(OLEDB)2-RH", "(ODBC)3-FOLHA"}, oLinhas)
        Assert.Equal("RH", r.FonteDados)
        ' Clique e Continua.
        r = ComDialogo(Function() Gerenciador("t2").CR_AbreConexao(0, False, New TD_ConexaoAtiva),
                       Sub(f)
                           CType(Ctl(f, "List1"), VB6ListBox).ListIndex = 2
                           CType(Ctl(f, "btContinua"), Button).PerformClick()
                       End Sub)
        Assert.Equal("PONTO", r.FonteDados)
        ' Cancela: nada escolhido, nada aberto.
        Dim oGer = Gerenciador("t2")
        ' The same manager is kept so that its state can be checked after Cancel.
        r = ComDialogo(Function() oGer.CR_AbreConexao(0, False, New TD_ConexaoAtiva),
                       Sub(f) CType(Ctl(f, "btCancela"), Button).PerformClick())
        ' After Cancel nothing is chosen or opened: no source, no record and an empty connection
        ' string.
        Assert.Null(r.FonteDados)
        Assert.Null(oGer.CR_BDRegConexao)
        Assert.Equal("", oGer.CR_BDCnxString)
    End Sub

    <Fact> Public Sub DialogoComNomeInformado()
        Prepara("t3", RH & FOLHA & PONTO, "1")
        Dim sMensagem As String = ""
        Dim r = ComDialogo(Function() Gerenciador("t3").CR_AbreConexao(0, False, New TD_ConexaoAtiva),
                           Sub(f)
                               ' In typed-name mode the list is hidden.
                               Assert.False(Ctl(f, "List1").Visible)
                               ' 8 pixels corresponds to 120 twips, because VB6Frame.Left divides
                               ' by 15.
                               Assert.Equal(8, Ctl(f, "frList1").Left)
                               Ctl(f, "txDsnInformado").Text = "xpto"
                               ' Enter with the unknown name "xpto" raises a message box. The
                               ' second step reads its text and closes it, and the third step
                               ' retries.
                               Dispara(Ctl(f, "txDsnInformado"), "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
                           End Sub,
                           Sub(f) sMensagem = Mensagem(f),
                           Sub(f)
                               ' Surrounding spaces and letter case are ignored, so "  folha "
                               ' selects FOLHA.
                               Ctl(f, "txDsnInformado").Text = "  folha "
                               CType(Ctl(f, "btContinua"), Button).PerformClick()
                           End Sub)
        Assert.Equal("Fonte de Dados informada inválida!", sMensagem)
        Assert.Equal("FOLHA", r.FonteDados)
        ' Sem registros.
        Prepara("t3b", "", "1")
        ' With an empty Conexoes element, Enter gives the no-sources message even though no name
        ' was typed.
        r = ComDialogo(Function() Gerenciador("t3b").CR_AbreConexao(0, False, New TD_ConexaoAtiva),
                       Sub(f) Dispara(Ctl(f, "txDsnInformado"), "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr)),
                       Sub(f) sMensagem = Mensagem(f),
                       Sub(f) CType(Ctl(f, "btCancela"), Button).PerformClick())
        Assert.Equal("Não há Fontes de Dados cadastradas!", sMensagem)
        Assert.Null(r.FonteDados)
    End Sub

    <Fact> Public Sub FonteInformadaPeloChamador()
        Prepara("t4", RH & FOLHA & PONTO)
        Dim oGer = Gerenciador("t4")
        ' The caller's name is matched after trimming and without case sensitivity. The matched
        ' record's fields replace the caller's fields.
        Dim r = oGer.CR_AbreConexao(0, False, New TD_ConexaoAtiva With {.FonteDados = " folha "})
        Assert.Equal({"FOLHA", "humanus", "3"}, {r.FonteDados, r.UserID, CStr(r.TipoBD)})
        Assert.Equal("DSN=FOLHA;UID=humanus;PWD=humanus", oGer.CR_BDCnxString)
        ' Sem registro com o nome, os campos do chamador.
        r = oGer.CR_AbreConexao(0, False, New TD_ConexaoAtiva With {.FonteDados = "XPTO", .Metodo = 1, .PathBD = "/x.mdb"})
        Assert.Equal({"XPTO", "/x.mdb"}, {r.FonteDados, r.PathBD})
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/x.mdb", oGer.CR_BDCnxString)
    End Sub

    <Fact> Public Sub SeisArgumentosSemRegistro()
        Dim sDir = Prepara("t5", FOLHA & PONTO)
        ' The version key is removed after Prepara. The folder holding Bin/Conexoes.xml and the
        ' report DSN "REL" come in as arguments, and "REL" replaces RELAT in the report string.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Humanus\t5")
        Dim oGer = Gerenciador("t5")
        Assert.Equal("FOLHA", oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva, sDir, "REL").FonteDados)
        Assert.Equal("DSN=REL;UID=humanus;PWD=humanus", oGer.CR_BDCnxStrRelats)
    End Sub

    <Fact> Public Sub CadeiasDeConexao()
        Prepara("t6", "")
        ' Metodo, TipoBD, Trusted, PersistSecInfo, OleDBNET; cadeia principal; cadeia dos relatórios.
        For Each c In {({0, 0, False, False, 0, "DSN=BASE", "DSN=BASE"}),
                       ({0, 2, True, False, 0, "DSN=BASE", "DSN=SRV;DSQ=BASE;UID=<<Use Integrated Security>>"}),
                       ({0, 2, False, False, 0, "DSN=BASE;UID=u;PWD=p", "DSN=RELAT;UID=u;PWD=p"}),
                       ({0, 1, False, False, 0, "DSN=BASE;UID=u;PWD=p", "DSN=RELAT;UID=u;PWD=p"}),
                       ({1, 0, False, False, 0, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/b.mdb", "DSN=RELAT"}),
                       ({1, 2, True, True, 0, "Provider=SQLOLEDB.1;Initial Catalog=BASE;Data Source=SRV;Persist Security Info=True;Integrated Security =1", "DSN=SRV;DSQ=BASE;UID=<<Use Integrated Security>>"}),
                       ({1, 2, False, False, 0, "Provider=SQLOLEDB.1;Initial Catalog=BASE;Data Source=SRV;Persist Security Info=False;User ID=u;Password=p", "DSN=SRV;DSQ=BASE;UID=u;PWD=p"}),
                       ({1, 1, False, False, 1, "Provider=oraOLEDB.Oracle;Data Source=BASE;User ID=u;Password=p;OLEDB.NET=True", "DSN=RELAT;UID=u;PWD=p"}),
                       ({1, 1, False, False, 2, "Provider=oraOLEDB.Oracle;Data Source=BASE;User ID=u;Password=p", "DSN=RELAT;UID=u;PWD=p"})}
            ' A new manager is created for each row so that strings from the previous row cannot
            ' carry over.
            Dim oGer = Gerenciador("t6")
            ' Os DSNs ODBC daqui não existem: Open falha depois de montar as cadeias.
            NroErro(Sub() oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva With {.FonteDados = "BASE", .Metodo = c(0), .TipoBD = c(1), .Trusted = c(2), .PersistSecInfo = c(3), .OleDBNET = c(4), .ProtIntSec = 1, .Servidor = "SRV", .UserID = "u", .UserPWD = "p", .PathBD = "/b.mdb"}))
            Assert.Equal({c(5), c(6)}, {oGer.CR_BDCnxString, oGer.CR_BDCnxStrRelats})
        Next
        ' Sem DSN de relatórios, o ODBC usa a própria fonte.
        Dim sDir = Prepara("t6b", FOLHA)
        Dim oGer2 = Gerenciador("t6b")
        ' An empty report DSN makes the ODBC report string fall back to the source's own name,
        ' FOLHA.
        oGer2.CR_AbreConexao(0, True, New TD_ConexaoAtiva, sDir, "")
        Assert.Equal("DSN=FOLHA;UID=humanus;PWD=humanus", oGer2.CR_BDCnxStrRelats)
    End Sub

    <Fact> Public Sub PreparaASessao()
        Prepara("t7", RH & FOLHA)
        Dim oErro As New StringWriter
        Dim oSaida = Console.Error
        ' The ADODB Connection writes OLE DB opens and commands to standard error, so that output
        ' is captured here and checked at 789 and 790.
        Console.SetError(oErro)
        Try
            ' Number 1 selects RH, an OLE DB record with UseSPAppRole 1, so sp_setapprole runs
            ' with its UserID and UserPWD as parameters.
            Dim oGer = Gerenciador("t7", 1)
            oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva)
            Assert.Equal(300, oGer.CR_BDConexao.ConnectionTimeout)
            Assert.Equal(ADODB.CursorLocationEnum.adUseServer, oGer.CR_BDConexao.CursorLocation)
            ' The first argument controls the cursor for the Oracle type (TipoBD 1): 1 keeps the
            ' server cursor and 0 switches to the client cursor.
            oGer.CR_AbreConexao(1, True, New TD_ConexaoAtiva With {.FonteDados = "ORA", .Metodo = 1, .TipoBD = 1})
            Assert.Equal(ADODB.CursorLocationEnum.adUseServer, oGer.CR_BDConexao.CursorLocation)
            oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva With {.FonteDados = "ORA", .Metodo = 1, .TipoBD = 1})
            Assert.Equal(ADODB.CursorLocationEnum.adUseClient, oGer.CR_BDConexao.CursorLocation)
        Finally
            ' Standard error is restored in Finally so that a failed assertion does not leave
            ' later output captured.
            Console.SetError(oSaida)
        End Try
        Assert.Contains("{call sp_setapprole(?, ?)} NomeRegra='rhapp', Senha='segredo'", oErro.ToString())
        Assert.Contains("Execute: ALTER SESSION Set NLS_DATE_FORMAT='DD/MM/YYYY'", oErro.ToString())
    End Sub

    <Fact> Public Sub ODBC_AbreNoPostgreSQLComDatasDiaMesAno()
        Prepara("t7b", FOLHA & PONTO)
        Dim oGer = Gerenciador("t7b")
        oGer.CR_AbreConexao(0, True, New TD_ConexaoAtiva)
        ' FOLHA is ODBC and opens for real through the DSN, and ODBC gets the client cursor.
        Assert.Equal(ADODB.CursorLocationEnum.adUseClient, oGer.CR_BDConexao.CursorLocation)
        ' Só é aceito com DateStyle DMY, que o SET DateStyle='European' deu a esta sessão.
        oGer.CR_BDConexao.Execute("SELECT CAST('13/01/2020' AS date)")
    End Sub

    <Fact> Public Sub ErrosAoChamador()
        ' A blank version gives 1014. A missing version key, a missing Conexao key and a missing
        ' Conexoes.xml each give 1030, and an empty DirSistema gives 665.
        Assert.Equal(1014, NroErro(Sub() Gerenciador(" ").CR_AbreConexao(0, True, New TD_ConexaoAtiva)))
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Humanus\t8", False)
        Assert.Equal(1030, NroErro(Sub() Gerenciador("t8").CR_AbreConexao(0, True, New TD_ConexaoAtiva)))
        Dim sDir = Prepara("t8", FOLHA)
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Humanus\t8\Aplicativo").SetValue("DirSistema", "")
        Assert.Equal(665, NroErro(Sub() Gerenciador("t8").CR_AbreConexao(0, True, New TD_ConexaoAtiva)))
        Prepara("t8", FOLHA)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Humanus\t8\Conexao")
        Assert.Equal(1030, NroErro(Sub() Gerenciador("t8").CR_AbreConexao(0, True, New TD_ConexaoAtiva)))
        File.Delete(Path.Combine(Prepara("t8", FOLHA), "Bin", "Conexoes.xml"))
        Assert.Equal(1030, NroErro(Sub() Gerenciador("t8").CR_AbreConexao(0, True, New TD_ConexaoAtiva)))
    End Sub
End Class
