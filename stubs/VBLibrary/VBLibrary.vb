Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

' SUBSTITUTO (stand-in) da biblioteca de suporte VB6 sobre a qual o formulário e a classe
' atualizados do VB6 foram escritos. Nenhum registro de pacotes a serve: esta é uma camada fina
' sobre o Windows Forms, só com os membros que src/ chama, cada um como o VB6 se comportava.
' Medidas de formulário e de Screen6 em pixels; VB6Frame.Left em twips (15 por pixel).

Namespace VBRUN
    Public Enum FormShowConstants
        Modal = 1
    End Enum
    ' Os valores coincidem com os de System.Windows.Forms.FormBorderStyle.
    Public Enum FormBorderStyleConstants
        FixedSingle = 1
    End Enum
End Namespace

Public Enum VB6BackStyleConstants
    Transparent = 0
End Enum

' Os valores coincidem com os de System.Windows.Forms.BorderStyle.
Public Enum VB6BorderStyleConstants
    None = 0
End Enum

<AttributeUsage(AttributeTargets.Class)> Public Class VB6ObjectAttribute
    Inherits Attribute
    Public Sub New(ByVal pProgId As String)
    End Sub
End Class

Public Module VisualBasic6_Support
    ' Este substituto não tem estado global a preparar.
    Public Sub EnsureVB6LibraryInitialization()
    End Sub
End Module

Public Module VB6Methods
    ' Carrega o formulário: Form_Load roda aqui, uma só vez.
    Public Sub Load6(ByVal pForm As VB6Form)
        pForm.Carrega()
    End Sub

    ' Fecha o formulário; Show(Modal) então retorna e o descarta.
    Public Sub Unload6(ByVal pForm As VB6Form)
        pForm.Close()
    End Sub

    Public Function MsgBox6(ByVal Prompt As Object, ByVal Buttons As MsgBoxStyle, ByVal Title As Object) As MsgBoxResult
        MsgBox6 = MsgBox(Prompt, Buttons, Title)
    End Function

    Public Function Len6(ByVal Expression As Object) As Integer
        Len6 = Len(CStr(Expression))
    End Function
End Module

Public Module VB6VariantMethods
    Public Function Right6(ByVal Str As Object, ByVal Length As Integer) As String
        Right6 = Right(CStr(Str), Length)
    End Function
End Module

Public NotInheritable Class Screen6
    Public Shared ReadOnly Property Height() As Integer
        Get
            Height = Screen.PrimaryScreen.Bounds.Height
        End Get
    End Property
    Public Shared ReadOnly Property Width() As Integer
        Get
            Width = Screen.PrimaryScreen.Bounds.Width
        End Get
    End Property
End Class

Public Class VB6Form
    Inherits Form

    Private mCarregado As Boolean
    Protected Property ObjectIsInitializing As Boolean
    Public Property HelpContextID As Integer

    Protected Overridable Sub InitializeComponents()
    End Sub

    Public WriteOnly Property BorderStyle() As VBRUN.FormBorderStyleConstants
        Set(ByVal Value As VBRUN.FormBorderStyleConstants)
            FormBorderStyle = Value
        End Set
    End Property
    Public WriteOnly Property MaxButton() As Boolean
        Set(ByVal Value As Boolean)
            MaximizeBox = Value
        End Set
    End Property
    Public WriteOnly Property MinButton() As Boolean
        Set(ByVal Value As Boolean)
            MinimizeBox = Value
        End Set
    End Property

    ' Form_Load responde a este Load, disparado uma só vez: por Load6 ou ao mostrar.
    Public Shadows Event Load As EventHandler

    Friend Sub Carrega()
        If mCarregado Then Exit Sub
        mCarregado = True
        RaiseEvent Load(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Carrega()
    End Sub

    ' Só Modal é usado: retorna quando o formulário é descarregado (Unload6), e o descarta.
    Public Overloads Sub Show(ByVal Modal As VBRUN.FormShowConstants)
        ShowDialog()
        Dispose()
    End Sub
End Class

Public Class VB6Frame
    Inherits GroupBox
    Public Shadows WriteOnly Property Left() As Integer
        Set(ByVal Value As Integer)
            MyBase.Left = Value \ 15
        End Set
    End Property
End Class

Public Class VB6Label
    Inherits Label
    Public WriteOnly Property Caption() As String
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property
    Public WriteOnly Property BackStyle() As VB6BackStyleConstants
        Set(ByVal Value As VB6BackStyleConstants)
            If Value = VB6BackStyleConstants.Transparent Then BackColor = Color.Transparent
        End Set
    End Property
End Class

Public Class VB6PictureBox
    Inherits PictureBox
    Public Shadows WriteOnly Property BorderStyle() As VB6BorderStyleConstants
        Set(ByVal Value As VB6BorderStyleConstants)
            MyBase.BorderStyle = Value
        End Set
    End Property
End Class

Public Class VB6TextBox
    Inherits TextBox
    Public Event Change()
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change()
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        RaiseEvent KeyPress(AscW(e.KeyChar))
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        RaiseEvent KeyUp(e.KeyCode, e.Modifiers \ Keys.Shift)
    End Sub
End Class

Public Class VB6ListBox
    Inherits ListBox
    Public Shadows Event Click()
    Public Event DblClick()
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)
    Public Shadows Event KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)

    ' Uma linha da lista com o seu ItemData.
    Private Class ItemVB6
        Public Texto As String
        Public Dado As Integer
        Public Overrides Function ToString() As String
            ToString = Texto
        End Function
    End Class

    Private mNewIndex As Integer = -1

    Public Sub Clear()
        Items.Clear()
    End Sub
    ' Index -1: no fim da lista.
    Public Sub AddItem(ByVal Item As String, ByVal Index As Integer)
        Dim oItem As New ItemVB6
        oItem.Texto = Item
        mNewIndex = Items.Add(oItem)
    End Sub
    Public ReadOnly Property NewIndex() As Integer
        Get
            NewIndex = mNewIndex
        End Get
    End Property
    Public Function get_ItemData(ByVal Index As Integer) As Integer
        get_ItemData = CType(Items(Index), ItemVB6).Dado
    End Function
    Public Sub set_ItemData(ByVal Index As Integer, ByVal Value As Integer)
        CType(Items(Index), ItemVB6).Dado = Value
    End Sub
    Public Function get_List(ByVal Index As Integer) As String
        get_List = Items(Index).ToString()
    End Function
    Public Property ListIndex() As Integer
        Get
            ListIndex = SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            SelectedIndex = Value
        End Set
    End Property
    Public ReadOnly Property ListCount() As Integer
        Get
            ListCount = Items.Count
        End Get
    End Property

    ' Como no VB6, Click vem a cada mudança da seleção, pelo mouse ou pelas setas.
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent Click()
    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent DblClick()
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        RaiseEvent KeyPress(AscW(e.KeyChar))
    End Sub
    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        RaiseEvent KeyUp(e.KeyCode, e.Modifiers \ Keys.Shift)
    End Sub
End Class
