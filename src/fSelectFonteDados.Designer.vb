<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fSelectFonteDados
    Inherits VBLibrary.VB6Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSelectFonteDados))
        Me.frList1 = New VBLibrary.VB6Frame()
        Me.frList1Interno = New VBLibrary.VB6Frame()
        Me.frList1Interno1 = New VBLibrary.VB6Frame()
        Me.txDsnInformado = New VBLibrary.VB6TextBox()
        Me.Label7 = New VBLibrary.VB6Label()
        Me.picTitulo = New VBLibrary.VB6PictureBox()
        Me.lblTitulo = New VBLibrary.VB6Label()
        Me.lblDescr = New VBLibrary.VB6Label()
        Me.List1 = New VBLibrary.VB6ListBox()
        Me.lblSelecao = New VBLibrary.VB6Label()
        Me.btContinua = New System.Windows.Forms.Button()
        Me.btCancela = New System.Windows.Forms.Button()
        Me.txSearch = New VBLibrary.VB6TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.frList1.SuspendLayout()
        Me.frList1Interno.SuspendLayout()
        Me.frList1Interno1.SuspendLayout()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTitulo.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frList1
        '
        Me.frList1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.frList1.Controls.Add(Me.frList1Interno)
        Me.frList1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frList1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frList1.Location = New System.Drawing.Point(32, 79)
        Me.frList1.Name = "frList1"
        Me.frList1.Size = New System.Drawing.Size(305, 161)
        Me.frList1.TabIndex = 8
        Me.frList1.TabStop = False
        '
        'frList1Interno
        '
        Me.frList1Interno.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.frList1Interno.Controls.Add(Me.frList1Interno1)
        Me.frList1Interno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frList1Interno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frList1Interno.Location = New System.Drawing.Point(12, 20)
        Me.frList1Interno.Name = "frList1Interno"
        Me.frList1Interno.Size = New System.Drawing.Size(281, 121)
        Me.frList1Interno.TabIndex = 9
        Me.frList1Interno.TabStop = False
        '
        'frList1Interno1
        '
        Me.frList1Interno1.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.frList1Interno1.Controls.Add(Me.txDsnInformado)
        Me.frList1Interno1.Controls.Add(Me.Label7)
        Me.frList1Interno1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frList1Interno1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frList1Interno1.Location = New System.Drawing.Point(12, 20)
        Me.frList1Interno1.Name = "frList1Interno1"
        Me.frList1Interno1.Size = New System.Drawing.Size(257, 77)
        Me.frList1Interno1.TabIndex = 10
        Me.frList1Interno1.TabStop = False
        '
        'txDsnInformado
        '
        Me.txDsnInformado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDsnInformado.Location = New System.Drawing.Point(8, 36)
        Me.txDsnInformado.MaxLength = 50
        Me.txDsnInformado.Name = "txDsnInformado"
        Me.txDsnInformado.Size = New System.Drawing.Size(237, 20)
        Me.txDsnInformado.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(7, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Informe a Fonte de Dados"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTitulo
        '
        Me.picTitulo.BackColor = System.Drawing.Color.White
        Me.picTitulo.BackgroundImage = My.Resources.Resources.Humanus_mandala_INST
        Me.picTitulo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picTitulo.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.picTitulo.Controls.Add(Me.lblTitulo)
        Me.picTitulo.Controls.Add(Me.lblDescr)
        Me.picTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitulo.ForeColor = System.Drawing.Color.White
        Me.picTitulo.Location = New System.Drawing.Point(0, 0)
        Me.picTitulo.Name = "picTitulo"
        Me.picTitulo.Size = New System.Drawing.Size(322, 49)
        Me.picTitulo.TabIndex = 5
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitulo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitulo.Location = New System.Drawing.Point(7, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(66, 13)
        Me.lblTitulo.TabIndex = 6
        Me.lblTitulo.Text = "Seleção"
        '
        'lblDescr
        '
        Me.lblDescr.AutoSize = True
        Me.lblDescr.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescr.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDescr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescr.Location = New System.Drawing.Point(15, 28)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.Size = New System.Drawing.Size(237, 13)
        Me.lblDescr.TabIndex = 7
        Me.lblDescr.Text = "Fontes de Dados (DSN) cadastradas no sistema."
        '
        'List1
        '
        Me.List1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.Location = New System.Drawing.Point(8, 80)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(305, 160)
        Me.List1.TabIndex = 0
        '
        'lblSelecao
        '
        Me.lblSelecao.AutoSize = True
        Me.lblSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelecao.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelecao.Location = New System.Drawing.Point(6, 61)
        Me.lblSelecao.Name = "lblSelecao"
        Me.lblSelecao.Size = New System.Drawing.Size(156, 13)
        Me.lblSelecao.TabIndex = 2
        Me.lblSelecao.Text = "Selecione uma Fonte de Dados"
        '
        'btContinua
        '
        Me.btContinua.BackColor = System.Drawing.Color.FromArgb(CType(CType(113, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btContinua.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btContinua.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btContinua.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btContinua.ForeColor = System.Drawing.Color.White
        Me.btContinua.Location = New System.Drawing.Point(125, 249)
        Me.btContinua.Name = "btContinua"
        Me.btContinua.Size = New System.Drawing.Size(92, 24)
        Me.btContinua.TabIndex = 2
        Me.btContinua.Text = "&Continua"
        Me.btContinua.UseVisualStyleBackColor = False
        '
        'btCancela
        '
        Me.btCancela.BackColor = System.Drawing.Color.FromArgb(CType(CType(113, Byte), Integer), CType(CType(159, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.btCancela.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(154, Byte), Integer), CType(CType(194, Byte), Integer))
        Me.btCancela.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.btCancela.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btCancela.ForeColor = System.Drawing.Color.White
        Me.btCancela.Location = New System.Drawing.Point(223, 249)
        Me.btCancela.Name = "btCancela"
        Me.btCancela.Size = New System.Drawing.Size(92, 24)
        Me.btCancela.TabIndex = 3
        Me.btCancela.Text = "Ca&ncela"
        Me.btCancela.UseVisualStyleBackColor = False
        '
        'txSearch
        '
        Me.txSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txSearch.Location = New System.Drawing.Point(20, -1)
        Me.txSearch.MaxLength = 50
        Me.txSearch.Name = "txSearch"
        Me.txSearch.Size = New System.Drawing.Size(101, 20)
        Me.txSearch.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.txSearch)
        Me.Panel1.Location = New System.Drawing.Point(191, 58)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(122, 20)
        Me.Panel1.TabIndex = 10
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 15)
        Me.PictureBox1.TabIndex = 11
        Me.PictureBox1.TabStop = False
        '
        'fSelectFonteDados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(322, 283)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.frList1)
        Me.Controls.Add(Me.btCancela)
        Me.Controls.Add(Me.btContinua)
        Me.Controls.Add(Me.picTitulo)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.lblSelecao)
        Me.HelpContextID = 1750
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(160, 119)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "fSelectFonteDados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conexão com Banco de Dados"
        Me.frList1.ResumeLayout(False)
        Me.frList1Interno.ResumeLayout(False)
        Me.frList1Interno1.ResumeLayout(False)
        Me.frList1Interno1.PerformLayout()
        CType(Me.picTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTitulo.ResumeLayout(False)
        Me.picTitulo.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents frList1 As VBLibrary.VB6Frame
    Public WithEvents frList1Interno As VBLibrary.VB6Frame
    Public WithEvents frList1Interno1 As VBLibrary.VB6Frame
    Public WithEvents txDsnInformado As VBLibrary.VB6TextBox
    Public WithEvents Label7 As VBLibrary.VB6Label
    Public WithEvents picTitulo As VBLibrary.VB6PictureBox
    Public WithEvents lblDescr As VBLibrary.VB6Label
    Public WithEvents lblTitulo As VBLibrary.VB6Label
    Public WithEvents List1 As VBLibrary.VB6ListBox
    Public WithEvents lblSelecao As VBLibrary.VB6Label
    Friend WithEvents btContinua As System.Windows.Forms.Button
    Friend WithEvents btCancela As System.Windows.Forms.Button
    Public WithEvents txSearch As VBLibrary.VB6TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
