' Shows a modal dialog where the user picks a data source from the collection passed through
' Registros. The chosen 1-based position goes into giPtr, or -1 on cancel. A registry flag under
' the application key picks one of two modes: a searchable list, or a frame where the user types
' the data source name. A typed name is matched case-insensitively against the list text after the
' first hyphen. Callers set Registros and then call Exibe, which fills List1 and listAux and shows
' the form modally, and every confirm path ends in btContinua_Click.
Imports Microsoft.Win32
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports CRCfgMgr80

Friend Class fSelectFonteDados
    Inherits VB6Form

    ''' <summary>
    ''' Holds the unfiltered display strings in mRegs order, so each 1-based position here equals
    ''' the matching mRegs index; txSearch_KeyUp rebuilds List1 from it.
    ''' </summary>
    Dim listAux As New Collection
    Dim mRegs As Collection

    WriteOnly Property Registros() As Microsoft.VisualBasic.Collection
        Set(ByVal loRegs As Microsoft.VisualBasic.Collection)

            mRegs = loRegs

        End Set
    End Property

    ''' <summary>
    ''' DsnInformado selects the typed-name mode; DsnValidado records whether the typed text has
    ''' been matched since its last edit, letting btContinua_Click skip a second lookup.
    ''' </summary>
    Dim DsnInformado As Boolean
    Dim DsnValidado As Boolean

    Private Sub Form_Load() Handles MyBase.Load
        Top = (Screen6.Height - Height) / 2
        Left = (Screen6.Width - Width) / 2

        DsnInformado = False

        Dim objRegistry As RegistryKey
        objRegistry = Registry.LocalMachine.OpenSubKey("SOFTWARE\Humanus\" & iVersaoHumanus & "\Aplicativo", False)
        If Not IsNothing(objRegistry) Then
            ' Only a value that trims to exactly "1" turns on typed mode; anything else, including
            ' a missing value, keeps list mode.
            If Trim(CStr(objRegistry.GetValue("DsnInformado"))) = "1" Then
                DsnInformado = True
            Else
                DsnInformado = False
            End If
            objRegistry.Close()
        End If

        ' In typed mode List1 is hidden, but Exibe still fills it because it is the lookup table
        ' used to validate the typed name.
        If DsnInformado Then
            lblSelecao.Caption = ""
            List1.Visible = False
            frList1.Visible = True
            frList1.Left = 120
            DsnValidado = False
            txSearch.Visible = False
        Else
            lblSelecao.Caption = "Selecione uma Fonte de Dados"
            lblDescr.Caption = "Fontes de Dados (DSN) cadastradas no sistema."
            List1.Visible = True
            frList1.Visible = False
            txSearch.Visible = True
        End If

    End Sub

    Public Sub Exibe()
        Dim i As Short
        Dim oDsn As CRRegConexao
        Dim sMetodo As String

        sMetodo = ""
        List1.Clear()
        ' Each entry reads as method tag, TipoBD, a hyphen and FonteDados, for example
        ' "(ODBC)3-Folha"; Metodo 0 gives ODBC and any other value OLEDB, and ItemData keeps the
        ' 1-based index i into mRegs.
        For i = 1 To mRegs.Count
            oDsn = mRegs(i)
            If oDsn.Metodo = 0 Then
                sMetodo = "(ODBC)"
            Else
                sMetodo = "(OLEDB)"
            End If

            'UPGRADE_WARNING: Add foi atualizado para 'List.Add (-1, )'. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            List1.AddItem(sMetodo & CStr(oDsn.TipoBD) & "-" & oDsn.FonteDados, -1)
            List1.set_ItemData(List1.NewIndex, i)

            ' Same text as the list entry, stored so a later search filter can bring it back.
            listAux.Add(sMetodo & CStr(oDsn.TipoBD) & "-" & oDsn.FonteDados)

        Next

        'UPGRADE_ISSUE: Constante vbModal convertida. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="ABED018C-AC93-4395-9A40-261BB1CA7773"'
        Show(VBRUN.FormShowConstants.Modal)

    End Sub

    Private Sub List1_Click() Handles List1.Click
        If List1.ListCount = 0 Then
            Exit Sub
        End If
        'UPGRADE_WARNING: Valor padrão de propriedade ListIndex da lista transferido para o ItemData. Clique aqui para obter mais informações: 'ms-help://mcd/5b02291c-bf7d-5837-9491-a47a1546fa10'
        giPtr = List1.get_ItemData(List1.ListIndex)
        ' Continue becomes available only once a row has set giPtr.
        btContinua.Enabled = True
    End Sub

    Private Sub List1_DblClick() Handles List1.DblClick
        If List1.ListCount = 0 Then
            Exit Sub
        End If
        'UPGRADE_WARNING: Valor padrão de propriedade ListIndex da lista transferido para o ItemData. Clique aqui para obter mais informações: 'ms-help://mcd/5b02291c-bf7d-5837-9491-a47a1546fa10'
        giPtr = List1.get_ItemData(List1.ListIndex)
        btContinua_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Any edit drops the earlier match, so the next confirm must look the name up again.
    ''' </summary>
    Private Sub txDsnInformado_Change() Handles txDsnInformado.Change
        DsnValidado = False
        btContinua.Enabled = True
    End Sub

    Private Sub txDsnInformado_KeyPress(ByRef KeyAscii As Short) Handles txDsnInformado.KeyPress

        Dim lCount As Short
        Dim lPos As Short
        Dim sFonteDados As String

        sFonteDados = ""
        'tecla enter?
        If KeyAscii = Keys.Return Then
            'sim
            If List1.ListCount = 0 Then
                MsgBox6("Não há Fontes de Dados cadastradas!", vbCritical, "Crítica")
                DsnValidado = False
                Exit Sub
            End If
            Dim valido As Boolean = False
            For lCount = 0 To List1.ListCount - 1
                ' For "(OLEDB)2-RH" the first hyphen is at 9 and Mid from 10 yields "RH"; the
                ' typed text is trimmed and upper-cased, the list part only upper-cased.
                lPos = InStr(List1.get_List(lCount), "-")
                sFonteDados = Mid(List1.get_List(lCount), lPos + 1)
                If Trim(UCase(txDsnInformado.Text)) = UCase(sFonteDados) Then
                    'UPGRADE_WARNING: Valor padrão de propriedade ListIndex da lista transferido para o ItemData. Clique aqui para obter mais informações: 'ms-help://mcd/5b02291c-bf7d-5837-9491-a47a1546fa10'
                    giPtr = List1.get_ItemData(lCount)
                    DsnValidado = True
                    valido = True
                    Exit For
                End If
            Next lCount
            If Not valido Then
                MsgBox6("Fonte de Dados informada inválida!", vbCritical, "Crítica")
                DsnValidado = False
                Exit Sub
            End If
            ' A match has already set DsnValidado, so btContinua_Click closes without repeating
            ' the lookup.
            btContinua_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btContinua_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btContinua.Click
        Dim lCount As Short
        Dim lPos As Short
        Dim sFonteDados As String

        sFonteDados = ""

        ' In list mode, or after a successful match, the form just closes and giPtr keeps whatever
        ' the last click or match stored.
        If DsnInformado And Not DsnValidado Then

            If List1.ListCount = 0 Then
                MsgBox6("Não há Fontes de Dados cadastradas!", vbCritical, "Crítica")
                DsnValidado = False
                Exit Sub
            End If
            Dim valido As Boolean = False
            For lCount = 0 To List1.ListCount - 1
                lPos = InStr(List1.get_List(lCount), "-")
                sFonteDados = Mid(List1.get_List(lCount), lPos + 1)
                If Trim(UCase(txDsnInformado.Text)) = UCase(sFonteDados) Then
                    'UPGRADE_WARNING: Valor padrão de propriedade ListIndex da lista transferido para o ItemData. Clique aqui para obter mais informações: 'ms-help://mcd/5b02291c-bf7d-5837-9491-a47a1546fa10'
                    giPtr = List1.get_ItemData(lCount)
                    DsnValidado = True
                    valido = True
                    Exit For
                End If
            Next lCount

            If Not valido Then
                MsgBox6("Fonte de Dados informada inválida!", vbCritical, "Crítica")
                DsnValidado = False
                Exit Sub
            End If

        End If

        Unload6(Me)
    End Sub

    Private Sub btCancela_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btCancela.Click
        ' -1 tells the caller that no data source was chosen.
        giPtr = -1
        Unload6(Me)
    End Sub

    Private Sub List1_KeyPress(ByRef keyAscii As Short) Handles List1.KeyPress
    End Sub

    Private Sub List1_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles List1.KeyUp
        ' Enter continues with the giPtr that List1_Click set when the current row was selected.
        If keyCode = Keys.Return Then
            btContinua_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub txSearch_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles txSearch.KeyUp

        ' Each keystroke rebuilds the list by case-insensitive substring match; an empty search
        ' matches every entry, and ItemData takes the listAux position, so a filtered row still
        ' points at its mRegs index.
        List1.Items.Clear()

        For i As Short = 1 To listAux.Count
            If listAux.Item(i).ToString.ToUpper.IndexOf(txSearch.Text.ToUpper) > -1 Then
                List1.AddItem(CStr(listAux.Item(i)), -1)
                List1.set_ItemData(List1.NewIndex, i)
            End If
        Next

    End Sub
End Class
