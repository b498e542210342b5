' Opens and holds one ADO database connection, choosing which configured data source to use and
' building a main connection string and a separate report connection string. CR_Versao must be set
' first. CR_AbreConexao then loads the system directory and connection configuration and reads the
' connection records found under the system's Bin folder. It then matches the caller's data source
' or picks a record itself: the only record, a silent default or index, or a selection dialog. The
' chosen record is kept in mReg and copied into the connection server and the returned value, and
' sAbreConexao turns it into connection strings, opens mCon and applies per-database session
' setup.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports CRCfgMgr80
Imports CRCnxSvr80

<System.Runtime.InteropServices.ProgId("CRCnxMgr80.CRGerenciadorConexao"), VBLibrary.VB6Object("CRCnxMgr80.CRGerenciadorConexao")> Public Class CRGerenciadorConexao
    ''' <summary>
    ''' Supplies the application and connection configuration when the caller passes no system
    ''' directory.
    ''' </summary>
    Private oCfgMgr As New CRGerenciadorConfiguracao
    ''' <summary>
    ''' Its ConexaoAtiva object receives a copy of the record chosen when the caller passes no data
    ''' source.
    ''' </summary>
    Private oCnxSvr As New CRServidorConexoes
    ''' <summary>
    ''' A single connection object reused by every open call, so it is closed before each new open.
    ''' </summary>
    Private mCon As New ADODB.ConnectionClass
    ''' <summary>
    ''' Reloaded from the system's Bin folder on every open call; items are addressed with 1-based
    ''' indexes.
    ''' </summary>
    Private mRegs As New Collection
    ''' <summary>
    ''' The record the connection is built from; sAbreConexao does nothing while it is Nothing.
    ''' </summary>
    Private mReg As CRRegConexao
    Private mBDCnxString As String = ""
    ''' <summary>
    ''' Report string, built alongside the main one but never opened by this class.
    ''' </summary>
    Private mBDCnxStrRelats As String = ""
    Private mVersao As String = ""
    ''' <summary>
    ''' Report DSN, cleared at the start of each open call and then taken from the caller or the
    ''' configuration.
    ''' </summary>
    Private mDSNRel As String = ""
    ''' <summary>
    ''' 1-based record index used only in silent mode; 0 means search for the default record
    ''' instead.
    ''' </summary>
    Private mNroDSNSilencioso As Short

    ' Construtor
    Public Sub New()
        MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
    End Sub
    '
    Public ReadOnly Property CR_BDCnxString() As String
        Get
            ' Holds the string built by the last sAbreConexao run, and stays set even if opening
            ' then failed.
            CR_BDCnxString = mBDCnxString
        End Get
    End Property
    ''' <summary>
    ''' Read by callers only; this class never opens this string.
    ''' </summary>
    Public ReadOnly Property CR_BDCnxStrRelats() As String
        Get
            CR_BDCnxStrRelats = mBDCnxStrRelats
        End Get
    End Property
    ''' <summary>
    ''' After a call with an explicit data source, this is a fresh record built from the caller's
    ''' values, not an item of mRegs.
    ''' </summary>
    Public ReadOnly Property CR_BDRegConexao() As CRRegConexao
        Get
            CR_BDRegConexao = mReg
        End Get
    End Property
    ''' <summary>
    ''' Returns the shared mCon, so a later open call closes and reopens the same object callers
    ''' already hold.
    ''' </summary>
    Public ReadOnly Property CR_BDConexao() As ADODB.Connection
        Get
            CR_BDConexao = mCon
        End Get
    End Property
    ''' <summary>
    ''' Must be non-blank before CR_AbreConexao, which raises error 1014 otherwise; it also selects
    ''' the configuration to load and sets the module-wide version.
    ''' </summary>
    Public WriteOnly Property CR_Versao() As String
        Set(ByVal Value As String)
            mVersao = Value
            iVersaoHumanus = Value
        End Set
    End Property
    ' Cria/Retorna uma Conexão para o Fonte de Dados informado...
    Public Function CR_AbreConexao(ByVal pTipoCursor As Short, _
                                   ByVal Silecioso As Boolean, _
                                   ByVal pConexaoAtiva As TD_ConexaoAtiva, _
                                   ByVal pDirSistema As String, _
                                   ByVal pDSNRelatorios As String, _
                                   Optional ByVal pB1 As Boolean = False) As TD_ConexaoAtiva
        ' Passing a system directory skips the configuration manager, and the report DSN is then
        ' taken from pDSNRelatorios.
        CR_AbreConexao = fCR_AbreConexao(pTipoCursor, _
                   Silecioso, _
                   pConexaoAtiva, _
                   pDirSistema, _
                   pDSNRelatorios, _
                   pB1)
    End Function
    ''' <summary>
    ''' Passes empty directory and DSN, so both the application and the connection configuration
    ''' come from the configuration manager.
    ''' </summary>
    Public Function CR_AbreConexao(ByVal pTipoCursor As Short, _
                                   ByVal Silecioso As Boolean, _
                                   ByVal pConexaoAtiva As TD_ConexaoAtiva, _
                                   Optional ByVal pB1 As Boolean = False) As TD_ConexaoAtiva
        CR_AbreConexao = fCR_AbreConexao(pTipoCursor, _
                   Silecioso, _
                   pConexaoAtiva, _
                   "", _
                   "", _
                   pB1)
    End Function
    ''' <summary>
    ''' Raises errors 1014, 665 and 1030 for blank version, empty configured directory and missing
    ''' configuration; returns without a result when the user cancels the selection dialog.
    ''' </summary>
    Private Function fCR_AbreConexao(ByVal pTipoCursor As Short, _
                                   ByVal Silecioso As Boolean, _
                                   ByVal pConexaoAtiva As TD_ConexaoAtiva, _
                                   ByVal pDirSistema As String, _
                                   ByVal pDSNRelatorios As String, _
                                   Optional ByVal pB1 As Boolean = False) As TD_ConexaoAtiva
        Dim oCfgApl As New CRCfgAplicativo
        Dim oCfgCon As New CRCfgConexao
        Dim oRegMgr As New CRRegConexaoMgr
        Dim oSvrCon As CRConexao
        Dim lTmp As New TD_ConexaoAtiva

        Dim lPtr As Short
        Dim lTmpDir As String = ""

        ' Trim makes a version of only spaces count as unset.
        If Trim(mVersao) = "" Then
            Err.Raise(1014, "AbreConexao", "", "HUMANUS")
        End If

        ' Se a Conexão não foi passada pelo SRVApp ler do arquivo...
        ' Primeiro Ler a Configuraçao- Não passado pelo SrvApp
        Dim lPrimeiraConexao As Boolean = False

        ' Cleared on every call so a report DSN from an earlier call is never reused.
        mDSNRel = ""
        ' The module-wide directory is overwritten on every call, including with an empty string.
        mDirRoot = pDirSistema
        If pDirSistema <> "" Then
            oCfgApl.CR_DirSistema = pDirSistema
        Else
            ' Configuration is looked up by version; Nothing raises 1030 and a blank directory
            ' raises 665.
            oCfgApl = oCfgMgr.CR_CarregaCfgAplicativo(mVersao)
            If oCfgApl IsNot Nothing Then
                If oCfgApl.CR_DirSistema = "" Then
                    Err.Raise(665, "AbreConexao", "", "HUMANUS")
                End If
            Else
                Err.Raise(1030, "AbreConexao", "", "HUMANUS")
            End If
        End If

        lTmpDir = oCfgApl.CR_DirSistema
        ' Guarantees one separator before Bin, e.g. "D:\App" becomes "D:\App\" and the records are
        ' read from "D:\App\Bin\".
        If Right(lTmpDir, 1) <> "\" Then
            lTmpDir = lTmpDir & "\"
        End If

        ' The same test as above, so the report DSN and the configuration come from the same
        ' source on both paths.
        If pDirSistema <> "" Then
            oCfgCon.CR_DSNRelatorios = pDSNRelatorios
            mDSNRel = pDSNRelatorios
            oRegMgr.DirSistema = lTmpDir & "Bin\"
            ' The flag passed is True only when the version is exactly "7.7".
            mRegs = oRegMgr.BuscaRegistros(mVersao = "7.7")
        Else
            oCfgCon = oCfgMgr.CR_CarregaCfgConexao(mVersao)
            If oCfgCon IsNot Nothing Then
                oRegMgr.DirSistema = lTmpDir & "Bin\"
                mDSNRel = oCfgCon.CR_DSNRelatorios
                mRegs = oRegMgr.BuscaRegistros(mVersao = "7.7")
            Else
                Err.Raise(1030, "AbreConexao", "", "HUMANUS")
            End If
        End If
        '
        ' Recupera configuração do SRVApp...
        If pConexaoAtiva.FonteDados IsNot Nothing Then
            ' A blank name is not looked up, but it is still not Nothing, so it later takes the
            ' caller-supplied branch.
            If pConexaoAtiva.FonteDados.Trim <> "" Then
                ' Matching is case-insensitive and ignores surrounding spaces. The mReg field is
                ' used as the loop variable, so it is overwritten here; the caller-supplied branch
                ' below replaces it anyway.
                For Each mReg In mRegs
                    If mReg.FonteDados.ToUpper.Trim = pConexaoAtiva.FonteDados.ToUpper.Trim Then
                        pConexaoAtiva.DSNDefault = mReg.DSNDefault
                        pConexaoAtiva.FonteDados = mReg.FonteDados
                        pConexaoAtiva.Metodo = mReg.Metodo
                        pConexaoAtiva.OleDBNET = mReg.OleDBNET
                        pConexaoAtiva.PathBD = mReg.PathBD
                        pConexaoAtiva.PersistSecInfo = mReg.PersistSecInfo
                        pConexaoAtiva.ProtIntSec = mReg.ProtIntSec
                        pConexaoAtiva.Servidor = mReg.Servidor
                        pConexaoAtiva.TipoBD = mReg.TipoBD
                        pConexaoAtiva.Trusted = mReg.Trusted
                        pConexaoAtiva.UserID = mReg.UserID
                        pConexaoAtiva.UserPWD = mReg.UserPWD
                        pConexaoAtiva.UseSPAppRole = mReg.UseSPAppRole
                        Exit For
                    End If
                Next
            End If
        End If
        ' Taken before the record is chosen; its fields are filled only on the path where this
        ' class picks the record.
        oSvrCon = oCnxSvr.ConexaoAtiva
        '
        If pConexaoAtiva.FonteDados Is Nothing Then
            ' No data source was passed, so a record is chosen here.
            lPrimeiraConexao = True
            ' A missing collection raises error 1030 below instead of opening anything.
            If Not (mRegs Is Nothing) Then
                ' With exactly one record it is used without asking, even in silent mode or with
                ' pB1.
                If mRegs.Count = 1 Then
                    mReg = mRegs.Item(1)
                Else
                    ' pB1 shows the selection dialog even when Silecioso is set.
                    If pB1 Then
                        VB6Methods.Load6(fSelectFonteDados)
                        fSelectFonteDados.Registros = mRegs
                        fSelectFonteDados.Exibe()
                        ' giPtr is the 1-based index left by the dialog; 0 or less means nothing
                        ' was chosen, so mReg is cleared and no connection is opened.
                        If giPtr > 0 Then
                            mReg = mRegs.Item(giPtr)
                        Else
                            mReg = Nothing
                            Exit Function
                        End If
                    Else
                        ' Se a chamada vem do GerenciaTransacoes, não pergunta qual Conexão usar...
                        If Silecioso Then
                            ' Se NroDSNSilencioso já foi informado...
                            If mNroDSNSilencioso > 0 Then
                                ' An index beyond the collection falls back to the default search;
                                ' e.g. 5 with 3 records looks for DSNDefault = 1.
                                If mNroDSNSilencioso > mRegs.Count Then
                                    ' Localiza o Default
                                    Dim lCtr As Short
                                    ' If no record has DSNDefault = 1, the loop ends with mReg
                                    ' holding the last record.
                                    For lCtr = 1 To mRegs.Count
                                        mReg = mRegs.Item(lCtr)
                                        If mReg.DSNDefault = 1 Then
                                            Exit For
                                        End If
                                    Next
                                Else
                                    ' Usa NroDSNSilencioso
                                    mReg = mRegs.Item(mNroDSNSilencioso)
                                End If
                            Else
                                ' Localiza o Default
                                For lPtr = 1 To mRegs.Count
                                    mReg = mRegs.Item(lPtr)
                                    If mReg.DSNDefault = 1 Then
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            ' Interactive mode, same handling as the pB1 dialog above.
                            VB6Methods.Load6(fSelectFonteDados)
                            fSelectFonteDados.Registros = mRegs
                            fSelectFonteDados.Exibe()
                            If giPtr > 0 Then
                                mReg = mRegs.Item(giPtr)
                            Else
                                mReg = Nothing
                                Exit Function
                            End If
                        End If
                    End If
                End If
                ' Foi passado o DSNDefault caso este tenha sido escolhido pelo Usuário...
                oSvrCon.DSNDefault = mReg.DSNDefault
                '
                lTmp.DSNDefault = mReg.DSNDefault
                ' Each field of the chosen record is written both to the server's active
                ' connection and to the value returned to the caller, so the two stay identical.
                oSvrCon.FonteDados = mReg.FonteDados
                lTmp.FonteDados = mReg.FonteDados
                oSvrCon.Metodo = mReg.Metodo
                lTmp.Metodo = mReg.Metodo
                oSvrCon.OleDBNET = mReg.OleDBNET
                lTmp.OleDBNET = mReg.OleDBNET
                oSvrCon.PathBD = mReg.PathBD
                lTmp.PathBD = mReg.PathBD
                oSvrCon.PersistSecInfo = mReg.PersistSecInfo
                lTmp.PersistSecInfo = mReg.PersistSecInfo
                oSvrCon.ProtIntSec = mReg.ProtIntSec
                lTmp.ProtIntSec = mReg.ProtIntSec
                oSvrCon.Servidor = mReg.Servidor
                lTmp.Servidor = mReg.Servidor
                oSvrCon.TipoBD = mReg.TipoBD
                lTmp.TipoBD = mReg.TipoBD
                oSvrCon.Trusted = mReg.Trusted
                lTmp.Trusted = mReg.Trusted
                oSvrCon.UserID = mReg.UserID
                lTmp.UserID = mReg.UserID
                oSvrCon.UserPWD = mReg.UserPWD
                lTmp.UserPWD = mReg.UserPWD
                oSvrCon.UseSPAppRole = mReg.UseSPAppRole
                lTmp.UseSPAppRole = mReg.UseSPAppRole
                ' Abre a Conexão...
                Call sAbreConexao(pTipoCursor, lPrimeiraConexao)
                '
                fCR_AbreConexao = lTmp
            Else
                ' Reached only when the record collection is Nothing.
                Err.Raise(1030, "AbreConexao", "", "HUMANUS")
                Exit Function
            End If
        Else
            For lPtr = 1 To mRegs.Count
                If VB6VariantMethods.Right6(mRegs.Item(lPtr).FonteDados(), (VB6Methods.Len6(mRegs.Item(lPtr).FonteDados()) - InStr(mRegs.Item(lPtr).FonteDados(), "-"))) = pConexaoAtiva.FonteDados Then
                    mReg = mRegs.Item(lPtr)
                    Exit For
                End If
            Next
            ' Abre a Conexão...
            lTmp = pConexaoAtiva
            ' Obtem as Configurações da Conexao que vem do SRVApp...
            mReg = New CRCfgMgr80.CRRegConexao()
            ' The caller's values, completed from the matching record earlier when a name matched,
            ' become the record used for the connection strings.
            mReg.DSNDefault = pConexaoAtiva.DSNDefault
            mReg.FonteDados = pConexaoAtiva.FonteDados
            mReg.Metodo = pConexaoAtiva.Metodo
            mReg.OleDBNET = pConexaoAtiva.OleDBNET
            mReg.PathBD = pConexaoAtiva.PathBD
            mReg.PersistSecInfo = pConexaoAtiva.PersistSecInfo
            mReg.ProtIntSec = pConexaoAtiva.ProtIntSec
            mReg.Servidor = pConexaoAtiva.Servidor
            mReg.TipoBD = pConexaoAtiva.TipoBD
            mReg.Trusted = pConexaoAtiva.Trusted
            mReg.UserID = pConexaoAtiva.UserID
            mReg.UserPWD = pConexaoAtiva.UserPWD
            mReg.UseSPAppRole = pConexaoAtiva.UseSPAppRole
            ' Abre Conexão
            Call sAbreConexao(pTipoCursor)
            ' Returns the caller's value, with any fields filled in from the matched record.
            fCR_AbreConexao = lTmp
        End If
    End Function
    '
    Private Sub sAbreConexao(ByVal pTipoCursor As Short, _
                     Optional ByRef pPrimeiraConexao As Boolean = False)

        ' On failure an open connection is closed and the exception rethrown, while strings
        ' already built stay in the fields.
        Try
2000:
            ' Leaves strings and connection from the previous call untouched.
            If mReg Is Nothing Then
3000:
                Exit Sub
            End If

6000:
            '
            ' Monta a Cadeia de Conexão
            If mReg.Metodo = 0 Then
                '
7000:
                '
8000:
                ' Without a configured report DSN, the data source name is used, e.g. FonteDados
                ' "Vendas" gives report DSN "Vendas".
                If mDSNRel = "" Then
9000:
                    mDSNRel = mReg.FonteDados
10000:
                End If
                '
                ' Se a Conexão usa Trusted(Login do Domínio) devem ser passados os DSNs, sejam os mesmos ou diferentes...
                ' Se não Trusted, passa apenas o LOGIN e Senha...
12000:
                ' Metodo 0 means ODBC, and TipoBD 0 uses the bare DSN for both strings, e.g.
                ' "DSN=Vendas".
                If mReg.TipoBD = 0 Then
13000:
                    '
14000:
15000:
                    mBDCnxString = "DSN=" & mReg.FonteDados
16000:
                    mBDCnxStrRelats = mBDCnxString
17000:
                Else
18000:
19000:
                    ' TipoBD 2 is the only type where Trusted changes the strings.
                    If mReg.TipoBD = 2 Then
20000:
                        ' Trata da Opção Integrated Security...
                        If mReg.Trusted Then
21000:
                            '
22000:
                            ' Credentials are omitted, so the login is left to the DSN itself.
                            mBDCnxString = "DSN=" & mReg.FonteDados
23000:
                            ' Trusted: the main string relies on the DSN's own login, and the
                            ' report string puts the server in DSN and the data source in DSQ.
                            mBDCnxStrRelats = "DSN=" & mReg.Servidor & ";DSQ=" & mReg.FonteDados & ";UID=<<Use Integrated Security>>"
24000:
                        Else
25000:
                            ' E.g. FonteDados "Vendas", UserID "u" gives "DSN=Vendas;UID=u;PWD="
                            ' followed by the password; the report string uses mDSNRel instead of
                            ' the data source.
                            mBDCnxString = "DSN=" & mReg.FonteDados & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
26000:
                            mBDCnxStrRelats = "DSN=" & mDSNRel & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
27000:
                        End If
28000:
                    Else
29000:
                        ' Trusted não é usado pelo Oracle...
30000:
                        ' Every TipoBD other than 0 and 2 gets the user and password form.
                        mBDCnxString = "DSN=" & mReg.FonteDados & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
31000:
                        mBDCnxStrRelats = "DSN=" & mDSNRel & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
32000:
                    End If
33000:
                End If
34000:
            Else
                ' Utiliza OLE-DB Nativo
35000:
36000:
                ' Any nonzero Metodo selects an OLE DB provider string instead of a DSN.
                If mReg.TipoBD = 0 Then
37000:
                    '
38000:
                    ' Access-97
39000:
                    ' Jet opens the file in PathBD directly, while the report string still goes
                    ' through the report DSN.
                    mBDCnxString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & mReg.PathBD
40000:
                    mBDCnxStrRelats = "DSN=" & mDSNRel
41000:
                Else
42000:
                    ' E.g. FonteDados "Vendas", Servidor "SRV1", no persist, trusted with
                    ' ProtIntSec "SSPI" yields "Provider=SQLOLEDB.1;Initial Catalog=Vendas;Data
                    ' Source=SRV1;Persist Security Info=False;Integrated Security =SSPI".
                    If mReg.TipoBD = 2 Then
                        'SQL SERVER
                        ' A String de Conexao é feita aqui de modo diferente da MSAccess, porque no MSAccess a String de Conexão muda dependendo da existencia de um DSN de usuario
43000:
44000:
                        mBDCnxString = "Provider=SQLOLEDB.1"
45000:
                        mBDCnxString = mBDCnxString & ";Initial Catalog=" & mReg.FonteDados
46000:
                        mBDCnxString = mBDCnxString & ";Data Source=" & mReg.Servidor ' Servidor
47000:
                        ' Both values are written explicitly, so the string always carries the
                        ' setting.
                        If mReg.PersistSecInfo Then
48000:
                            mBDCnxString = mBDCnxString & ";Persist Security Info=True"
49000:
                        Else
50000:
                            mBDCnxString = mBDCnxString & ";Persist Security Info=False"
51000:
                        End If
52000:
                        ' Trusted adds the integrated-security key and no user or password;
                        ' otherwise both are added.
                        If mReg.Trusted Then
53000:
                            mBDCnxString = mBDCnxString & ";Integrated Security =" & mReg.ProtIntSec
54000:
                            ' For SQL Server the report string names the server in DSN and the
                            ' database in DSQ, not the report DSN.
                            mBDCnxStrRelats = "DSN=" & mReg.Servidor & ";DSQ=" & mReg.FonteDados & ";UID=<<Use Integrated Security>>"
55000:
                        Else
56000:
                            mBDCnxString = mBDCnxString & ";User ID=" & mReg.UserID & ";Password=" & mReg.UserPWD
57000:
                            mBDCnxStrRelats = "DSN=" & mReg.Servidor & ";DSQ=" & mReg.FonteDados & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
58000:
                        End If
59000:
                    Else
60000:
                        'ORACLE
61000:
                        ' Every OLE DB TipoBD other than 0 and 2 uses this provider, with the data
                        ' source as the target name.
                        mBDCnxString = "Provider=oraOLEDB.Oracle"
62000:
                        mBDCnxString = mBDCnxString & ";Data Source=" & mReg.FonteDados ' Nome do MTS-Máquina de Destino...
63000:
                        mBDCnxString = mBDCnxString & ";User ID=" & mReg.UserID & ";Password=" & mReg.UserPWD
64000:
                        ' The flag is added only when OleDBNET is exactly 1.
                        If mReg.OleDBNET = 1 Then
65000:
                            mBDCnxString = mBDCnxString & ";OLEDB.NET=True"
66000:
                        End If
67000:
                        mBDCnxStrRelats = "DSN=" & mDSNRel & ";UID=" & mReg.UserID & ";PWD=" & mReg.UserPWD
68000:
                    End If
69000:
                End If
70000:
            End If
71000:
            '
            ' Abre a Conexao
72000:
73000:
            With mCon
74000:
                ' ADO reads this value in seconds.
                .ConnectionTimeout = 300
75000:
                ' Cursor type 1 always gets server cursors, and TipoBD 2 gets them for any cursor
                ' type; every other case uses client cursors.
                If pTipoCursor = 1 Then
76000:
                    .CursorLocation = ADODB.CursorLocationEnum.adUseServer
77000:
                Else
78000:
                    If mReg.TipoBD = 2 Then
79000:
                        .CursorLocation = ADODB.CursorLocationEnum.adUseServer
80000:
                    Else
81000:
                        .CursorLocation = ADODB.CursorLocationEnum.adUseClient
82000:
                    End If
83000:
                End If
84000:
                ' The same object serves every call, so an earlier session is closed first.
                If .State = ADODB.ObjectStateEnum.adStateOpen Then .Close()
                ' Only the main string is opened; the report string is left for callers.
                .Open(mBDCnxString)
85000:
86000:
                ' Acerta o Formato das Datas...
87000:
                ' Session date formats are set only for TipoBD 1 and 3; other types keep the
                ' server's setting.
                Select Case mReg.TipoBD
                    Case 1
89000:
                        .Execute("ALTER SESSION Set NLS_DATE_FORMAT='DD/MM/YYYY'")
90000:
                    Case 3
91000:
                        .Execute("SET DateStyle='European'")
92000:
93000:
94000:
                End Select
95000:
96000:
                '
                ' As linhas a seguir foram incluidas para tratar conexões Trusted e não Granted-DBO
                ' Se a Conexão da entrada do EnviaMsg exigir é nessário usar a Stored Procedure sp_setapprole
                ' ou então uma outra Solução é usar NT Granted-DBO
97000:
98000:
                ' The application role is activated only for TipoBD 2 with UseSPAppRole exactly 1.
                If mReg.TipoBD = 2 And mReg.UseSPAppRole = 1 Then
99000:
                    ' UserID is passed as the role name and UserPWD as its password, on the
                    ' connection just opened.
                    sExecStoredProcedure(mCon, mReg.UserID, mReg.UserPWD)
100000:
                End If
101000:
                '
            End With

            ' Tratamento de Erro
        Catch ex As Exception
            ' Leaves no half-configured session open, e.g. when the date command or the role
            ' activation fails after the open.
            If mCon.State = ADODB.ObjectStateEnum.adStateOpen Then mCon.Close()
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Runs the sp_setapprole stored procedure on pCon with the given role name and password.
    ''' </summary>
    Private Sub sExecStoredProcedure(ByRef pCon As ADODB.Connection, _
                                     ByVal pRole As String, _
                                     ByVal pSenha As String)
        Dim ocmd As New ADODB.CommandClass
        Dim p1 As ADODB.ParameterClass
        Dim p2 As ADODB.ParameterClass

        ' Both parameters are declared as 25-character varchar inputs.
        p1 = ocmd.CreateParameter("NomeRegra", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 25)
        ocmd.Parameters.Append(p1)
        p2 = ocmd.CreateParameter("Senha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 25)
        ocmd.Parameters.Append(p2)
        ' As a stored procedure call, the parameters go positionally in the order appended: role
        ' name, then password.
        ocmd.CommandText = "sp_setapprole"
        ocmd.CommandType = ADODB.CommandTypeEnum.adCmdStoredProc
        ocmd.ActiveConnection = pCon
        ' Values are set by position after the connection is attached, matching the append order.
        ocmd.Parameters(0).Value = pRole
        ocmd.Parameters(1).Value = pSenha
        ocmd.Execute()
    End Sub

    ''' <summary>
    ''' Values of 0 or less, or above the record count, make silent mode search for the default
    ''' record.
    ''' </summary>
    Public WriteOnly Property CR_NroDSNSilencioso() As Short
        Set(ByVal Value As Short)
            mNroDSNSilencioso = Value
        End Set
    End Property
End Class
    '
