Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDetalhesXML
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDetalhesXML))
        Me.btnSair = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblFileName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TreeviewPage = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.trvNodes = New System.Windows.Forms.TreeView()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.SourcePage = New System.Windows.Forms.TabPage()
        Me.rtbXmlSource = New System.Windows.Forms.RichTextBox()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.btnSalvarEmBD = New System.Windows.Forms.Button()
        Me.lblCancNencBD = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblQtdNEncontradoBD = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblQtdFaltaseparado = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFaltaSeparado = New System.Windows.Forms.TextBox()
        Me.ckbApenasFaltando = New System.Windows.Forms.CheckBox()
        Me.lblValorCancelado = New System.Windows.Forms.Label()
        Me.lblQtdVendaCancelado = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblValorTotalVenda = New System.Windows.Forms.Label()
        Me.lblQtdCupomVenda = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LstSeparadoCancelados = New System.Windows.Forms.ListView()
        Me.btnPasta = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLocalSalvarXmlSeparado = New System.Windows.Forms.TextBox()
        Me.btnSelecionaArquivos = New System.Windows.Forms.Button()
        Me.lbArquivos = New System.Windows.Forms.ListBox()
        Me.lstSepararVenda = New System.Windows.Forms.ListView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblQtdFaltaXmlSql = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtExtratosFaltando = New System.Windows.Forms.TextBox()
        Me.lblVlrCancelamento = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblVlrVenda = New System.Windows.Forms.Label()
        Me.lblQtdVenda = New System.Windows.Forms.Label()
        Me.lblQtdCancelamento = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ckbXmlTodos = New System.Windows.Forms.CheckBox()
        Me.ckbXmlCancelado = New System.Windows.Forms.CheckBox()
        Me.ckbXmlVenda = New System.Windows.Forms.CheckBox()
        Me.btnBuscarXmlBD = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpFimXmlBD = New System.Windows.Forms.DateTimePicker()
        Me.dtpInicioXmlBD = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lstXmlBD = New System.Windows.Forms.ListView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnBuscarDataXml = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.dtpCorrecaoFim = New System.Windows.Forms.DateTimePicker()
        Me.dtpCorrecaoInicio = New System.Windows.Forms.DateTimePicker()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnCorrecaoDataXML = New System.Windows.Forms.Button()
        Me.lstDataAtualizada = New System.Windows.Forms.ListView()
        Me.TabPage5.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TreeviewPage.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SourcePage.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(1003, 729)
        Me.btnSair.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(160, 46)
        Me.btnSair.TabIndex = 2
        Me.btnSair.Text = "Sair"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Consultar xml"
        '
        'OpenDialog
        '
        Me.OpenDialog.DefaultExt = "xml"
        Me.OpenDialog.Filter = "XML Files (*.xml)|*.xml"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage5.Controls.Add(Me.ToolStripContainer1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Size = New System.Drawing.Size(1135, 641)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Ler lote xml Sat"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl2)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1102, 570)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(4, 4)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1127, 633)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MainMenu)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFileName})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1127, 35)
        Me.StatusStrip1.TabIndex = 0
        '
        'lblFileName
        '
        Me.lblFileName.Font = New System.Drawing.Font("Segoe UI", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.ForeColor = System.Drawing.Color.Maroon
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 30)
        Me.lblFileName.Text = "Vazio"
        '
        'TabControl2
        '
        Me.TabControl2.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl2.Controls.Add(Me.TreeviewPage)
        Me.TabControl2.Controls.Add(Me.SourcePage)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(1102, 570)
        Me.TabControl2.TabIndex = 0
        '
        'TreeviewPage
        '
        Me.TreeviewPage.Controls.Add(Me.SplitContainer1)
        Me.TreeviewPage.Location = New System.Drawing.Point(4, 4)
        Me.TreeviewPage.Margin = New System.Windows.Forms.Padding(4)
        Me.TreeviewPage.Name = "TreeviewPage"
        Me.TreeviewPage.Padding = New System.Windows.Forms.Padding(4)
        Me.TreeviewPage.Size = New System.Drawing.Size(1094, 541)
        Me.TreeviewPage.TabIndex = 0
        Me.TreeviewPage.Text = "TreeView"
        Me.TreeviewPage.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 4)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trvNodes)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PropertyGrid1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1086, 533)
        Me.SplitContainer1.SplitterDistance = 359
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'trvNodes
        '
        Me.trvNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvNodes.Location = New System.Drawing.Point(0, 0)
        Me.trvNodes.Margin = New System.Windows.Forms.Padding(4)
        Me.trvNodes.Name = "trvNodes"
        Me.trvNodes.Size = New System.Drawing.Size(359, 533)
        Me.trvNodes.TabIndex = 0
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGrid1.Margin = New System.Windows.Forms.Padding(4)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(722, 533)
        Me.PropertyGrid1.TabIndex = 0
        '
        'SourcePage
        '
        Me.SourcePage.Controls.Add(Me.rtbXmlSource)
        Me.SourcePage.Location = New System.Drawing.Point(4, 4)
        Me.SourcePage.Margin = New System.Windows.Forms.Padding(4)
        Me.SourcePage.Name = "SourcePage"
        Me.SourcePage.Padding = New System.Windows.Forms.Padding(4)
        Me.SourcePage.Size = New System.Drawing.Size(1119, 541)
        Me.SourcePage.TabIndex = 1
        Me.SourcePage.Text = "Fonte"
        Me.SourcePage.UseVisualStyleBackColor = True
        '
        'rtbXmlSource
        '
        Me.rtbXmlSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbXmlSource.Location = New System.Drawing.Point(4, 4)
        Me.rtbXmlSource.Margin = New System.Windows.Forms.Padding(4)
        Me.rtbXmlSource.Name = "rtbXmlSource"
        Me.rtbXmlSource.Size = New System.Drawing.Size(1111, 533)
        Me.rtbXmlSource.TabIndex = 0
        Me.rtbXmlSource.Text = ""
        '
        'MainMenu
        '
        Me.MainMenu.Dock = System.Windows.Forms.DockStyle.None
        Me.MainMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(1127, 28)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.ToolStripMenuItem1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(73, 24)
        Me.mnuFile.Text = "&Arquivo"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(170, 26)
        Me.mnuOpen.Text = "Abrir"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(167, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuExit.Size = New System.Drawing.Size(170, 26)
        Me.mnuExit.Text = "&Sair"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage3.Controls.Add(Me.btnSalvarEmBD)
        Me.TabPage3.Controls.Add(Me.lblCancNencBD)
        Me.TabPage3.Controls.Add(Me.Label17)
        Me.TabPage3.Controls.Add(Me.lblQtdNEncontradoBD)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.lblQtdFaltaseparado)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.txtFaltaSeparado)
        Me.TabPage3.Controls.Add(Me.ckbApenasFaltando)
        Me.TabPage3.Controls.Add(Me.lblValorCancelado)
        Me.TabPage3.Controls.Add(Me.lblQtdVendaCancelado)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.lblValorTotalVenda)
        Me.TabPage3.Controls.Add(Me.lblQtdCupomVenda)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.LstSeparadoCancelados)
        Me.TabPage3.Controls.Add(Me.btnPasta)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.txtLocalSalvarXmlSeparado)
        Me.TabPage3.Controls.Add(Me.btnSelecionaArquivos)
        Me.TabPage3.Controls.Add(Me.lbArquivos)
        Me.TabPage3.Controls.Add(Me.lstSepararVenda)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Size = New System.Drawing.Size(1135, 641)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Separar Lote xml Sat"
        '
        'btnSalvarEmBD
        '
        Me.btnSalvarEmBD.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvarEmBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvarEmBD.ForeColor = System.Drawing.Color.Black
        Me.btnSalvarEmBD.Location = New System.Drawing.Point(29, 319)
        Me.btnSalvarEmBD.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvarEmBD.Name = "btnSalvarEmBD"
        Me.btnSalvarEmBD.Size = New System.Drawing.Size(143, 39)
        Me.btnSalvarEmBD.TabIndex = 1228
        Me.btnSalvarEmBD.Text = "Salvar BD"
        Me.btnSalvarEmBD.UseVisualStyleBackColor = False
        Me.btnSalvarEmBD.Visible = False
        '
        'lblCancNencBD
        '
        Me.lblCancNencBD.AutoSize = True
        Me.lblCancNencBD.Location = New System.Drawing.Point(505, 345)
        Me.lblCancNencBD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCancNencBD.Name = "lblCancNencBD"
        Me.lblCancNencBD.Size = New System.Drawing.Size(16, 17)
        Me.lblCancNencBD.TabIndex = 1227
        Me.lblCancNencBD.Text = "0"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(180, 345)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(288, 17)
        Me.Label17.TabIndex = 1226
        Me.Label17.Text = "Cancelado não encontrado no Banco Dados"
        '
        'lblQtdNEncontradoBD
        '
        Me.lblQtdNEncontradoBD.AutoSize = True
        Me.lblQtdNEncontradoBD.Location = New System.Drawing.Point(505, 319)
        Me.lblQtdNEncontradoBD.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdNEncontradoBD.Name = "lblQtdNEncontradoBD"
        Me.lblQtdNEncontradoBD.Size = New System.Drawing.Size(16, 17)
        Me.lblQtdNEncontradoBD.TabIndex = 1225
        Me.lblQtdNEncontradoBD.Text = "0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(180, 319)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(293, 17)
        Me.Label16.TabIndex = 1224
        Me.Label16.Text = "Confirmado não encontrado no Banco Dados"
        '
        'lblQtdFaltaseparado
        '
        Me.lblQtdFaltaseparado.AutoSize = True
        Me.lblQtdFaltaseparado.Location = New System.Drawing.Point(237, 549)
        Me.lblQtdFaltaseparado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdFaltaseparado.Name = "lblQtdFaltaseparado"
        Me.lblQtdFaltaseparado.Size = New System.Drawing.Size(16, 17)
        Me.lblQtdFaltaseparado.TabIndex = 1223
        Me.lblQtdFaltaseparado.Text = "0"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(25, 549)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(176, 17)
        Me.Label13.TabIndex = 1222
        Me.Label13.Text = "Faltando Numeros Extrato:"
        '
        'txtFaltaSeparado
        '
        Me.txtFaltaSeparado.Location = New System.Drawing.Point(29, 567)
        Me.txtFaltaSeparado.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFaltaSeparado.Multiline = True
        Me.txtFaltaSeparado.Name = "txtFaltaSeparado"
        Me.txtFaltaSeparado.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFaltaSeparado.Size = New System.Drawing.Size(573, 52)
        Me.txtFaltaSeparado.TabIndex = 1221
        '
        'ckbApenasFaltando
        '
        Me.ckbApenasFaltando.AutoSize = True
        Me.ckbApenasFaltando.Location = New System.Drawing.Point(900, 59)
        Me.ckbApenasFaltando.Margin = New System.Windows.Forms.Padding(4)
        Me.ckbApenasFaltando.Name = "ckbApenasFaltando"
        Me.ckbApenasFaltando.Size = New System.Drawing.Size(181, 21)
        Me.ckbApenasFaltando.TabIndex = 1220
        Me.ckbApenasFaltando.Text = "Salvar Apenas Faltando"
        Me.ckbApenasFaltando.UseVisualStyleBackColor = True
        '
        'lblValorCancelado
        '
        Me.lblValorCancelado.AutoSize = True
        Me.lblValorCancelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorCancelado.Location = New System.Drawing.Point(1011, 582)
        Me.lblValorCancelado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValorCancelado.Name = "lblValorCancelado"
        Me.lblValorCancelado.Size = New System.Drawing.Size(44, 20)
        Me.lblValorCancelado.TabIndex = 1219
        Me.lblValorCancelado.Text = "0,00"
        Me.lblValorCancelado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQtdVendaCancelado
        '
        Me.lblQtdVendaCancelado.AutoSize = True
        Me.lblQtdVendaCancelado.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtdVendaCancelado.Location = New System.Drawing.Point(1037, 559)
        Me.lblQtdVendaCancelado.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdVendaCancelado.Name = "lblQtdVendaCancelado"
        Me.lblQtdVendaCancelado.Size = New System.Drawing.Size(19, 20)
        Me.lblQtdVendaCancelado.TabIndex = 1218
        Me.lblQtdVendaCancelado.Text = "0"
        Me.lblQtdVendaCancelado.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(699, 582)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(201, 20)
        Me.Label8.TabIndex = 1217
        Me.Label8.Text = "Valor Total Cancelado:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(697, 559)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(201, 20)
        Me.Label10.TabIndex = 1216
        Me.Label10.Text = "Quantidade cancelado:"
        '
        'lblValorTotalVenda
        '
        Me.lblValorTotalVenda.AutoSize = True
        Me.lblValorTotalVenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotalVenda.Location = New System.Drawing.Point(1011, 338)
        Me.lblValorTotalVenda.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblValorTotalVenda.Name = "lblValorTotalVenda"
        Me.lblValorTotalVenda.Size = New System.Drawing.Size(44, 20)
        Me.lblValorTotalVenda.TabIndex = 1215
        Me.lblValorTotalVenda.Text = "0,00"
        Me.lblValorTotalVenda.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQtdCupomVenda
        '
        Me.lblQtdCupomVenda.AutoSize = True
        Me.lblQtdCupomVenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQtdCupomVenda.Location = New System.Drawing.Point(1037, 315)
        Me.lblQtdCupomVenda.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdCupomVenda.Name = "lblQtdCupomVenda"
        Me.lblQtdCupomVenda.Size = New System.Drawing.Size(19, 20)
        Me.lblQtdCupomVenda.TabIndex = 1214
        Me.lblQtdCupomVenda.Text = "0"
        Me.lblQtdCupomVenda.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(804, 338)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 20)
        Me.Label4.TabIndex = 1213
        Me.Label4.Text = "Valor Total:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(731, 315)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 20)
        Me.Label3.TabIndex = 1212
        Me.Label3.Text = "Quantidade Cupom:"
        '
        'LstSeparadoCancelados
        '
        Me.LstSeparadoCancelados.CheckBoxes = True
        Me.LstSeparadoCancelados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstSeparadoCancelados.Location = New System.Drawing.Point(29, 378)
        Me.LstSeparadoCancelados.Margin = New System.Windows.Forms.Padding(4)
        Me.LstSeparadoCancelados.Name = "LstSeparadoCancelados"
        Me.LstSeparadoCancelados.Size = New System.Drawing.Size(1071, 164)
        Me.LstSeparadoCancelados.TabIndex = 1211
        Me.LstSeparadoCancelados.TabStop = False
        Me.LstSeparadoCancelados.UseCompatibleStateImageBehavior = False
        '
        'btnPasta
        '
        Me.btnPasta.BackColor = System.Drawing.Color.GreenYellow
        Me.btnPasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPasta.ForeColor = System.Drawing.Color.Black
        Me.btnPasta.Location = New System.Drawing.Point(876, 98)
        Me.btnPasta.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPasta.Name = "btnPasta"
        Me.btnPasta.Size = New System.Drawing.Size(104, 37)
        Me.btnPasta.TabIndex = 1210
        Me.btnPasta.Text = "Pasta"
        Me.btnPasta.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 80)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(357, 17)
        Me.Label2.TabIndex = 1209
        Me.Label2.Text = "Selecione pasta onde será salvo o xmlSeparado"
        '
        'txtLocalSalvarXmlSeparado
        '
        Me.txtLocalSalvarXmlSeparado.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalSalvarXmlSeparado.Location = New System.Drawing.Point(29, 100)
        Me.txtLocalSalvarXmlSeparado.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLocalSalvarXmlSeparado.Name = "txtLocalSalvarXmlSeparado"
        Me.txtLocalSalvarXmlSeparado.Size = New System.Drawing.Size(837, 34)
        Me.txtLocalSalvarXmlSeparado.TabIndex = 1208
        '
        'btnSelecionaArquivos
        '
        Me.btnSelecionaArquivos.BackColor = System.Drawing.Color.Transparent
        Me.btnSelecionaArquivos.Image = CType(resources.GetObject("btnSelecionaArquivos.Image"), System.Drawing.Image)
        Me.btnSelecionaArquivos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelecionaArquivos.Location = New System.Drawing.Point(876, 7)
        Me.btnSelecionaArquivos.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelecionaArquivos.Name = "btnSelecionaArquivos"
        Me.btnSelecionaArquivos.Size = New System.Drawing.Size(225, 44)
        Me.btnSelecionaArquivos.TabIndex = 1206
        Me.btnSelecionaArquivos.Text = "Selecionar arquivo "
        Me.btnSelecionaArquivos.UseVisualStyleBackColor = False
        '
        'lbArquivos
        '
        Me.lbArquivos.FormattingEnabled = True
        Me.lbArquivos.ItemHeight = 16
        Me.lbArquivos.Location = New System.Drawing.Point(29, 7)
        Me.lbArquivos.Margin = New System.Windows.Forms.Padding(4)
        Me.lbArquivos.Name = "lbArquivos"
        Me.lbArquivos.Size = New System.Drawing.Size(837, 68)
        Me.lbArquivos.TabIndex = 1205
        '
        'lstSepararVenda
        '
        Me.lstSepararVenda.CheckBoxes = True
        Me.lstSepararVenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSepararVenda.Location = New System.Drawing.Point(29, 159)
        Me.lstSepararVenda.Margin = New System.Windows.Forms.Padding(4)
        Me.lstSepararVenda.Name = "lstSepararVenda"
        Me.lstSepararVenda.Size = New System.Drawing.Size(1071, 152)
        Me.lstSepararVenda.TabIndex = 1115
        Me.lstSepararVenda.TabStop = False
        Me.lstSepararVenda.UseCompatibleStateImageBehavior = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage1.Controls.Add(Me.lblQtdFaltaXmlSql)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.txtExtratosFaltando)
        Me.TabPage1.Controls.Add(Me.lblVlrCancelamento)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.lblVlrVenda)
        Me.TabPage1.Controls.Add(Me.lblQtdVenda)
        Me.TabPage1.Controls.Add(Me.lblQtdCancelamento)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.ckbXmlTodos)
        Me.TabPage1.Controls.Add(Me.ckbXmlCancelado)
        Me.TabPage1.Controls.Add(Me.ckbXmlVenda)
        Me.TabPage1.Controls.Add(Me.btnBuscarXmlBD)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.dtpFimXmlBD)
        Me.TabPage1.Controls.Add(Me.dtpInicioXmlBD)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.lstXmlBD)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(1135, 641)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "XML do Banco de Dados"
        '
        'lblQtdFaltaXmlSql
        '
        Me.lblQtdFaltaXmlSql.AutoSize = True
        Me.lblQtdFaltaXmlSql.Location = New System.Drawing.Point(29, 590)
        Me.lblQtdFaltaXmlSql.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdFaltaXmlSql.Name = "lblQtdFaltaXmlSql"
        Me.lblQtdFaltaXmlSql.Size = New System.Drawing.Size(16, 17)
        Me.lblQtdFaltaXmlSql.TabIndex = 1209
        Me.lblQtdFaltaXmlSql.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(29, 566)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(176, 17)
        Me.Label12.TabIndex = 1208
        Me.Label12.Text = "Faltando Numeros Extrato:"
        '
        'txtExtratosFaltando
        '
        Me.txtExtratosFaltando.Location = New System.Drawing.Point(209, 566)
        Me.txtExtratosFaltando.Margin = New System.Windows.Forms.Padding(4)
        Me.txtExtratosFaltando.Multiline = True
        Me.txtExtratosFaltando.Name = "txtExtratosFaltando"
        Me.txtExtratosFaltando.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExtratosFaltando.Size = New System.Drawing.Size(573, 52)
        Me.txtExtratosFaltando.TabIndex = 1207
        '
        'lblVlrCancelamento
        '
        Me.lblVlrCancelamento.AutoSize = True
        Me.lblVlrCancelamento.Location = New System.Drawing.Point(1029, 71)
        Me.lblVlrCancelamento.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVlrCancelamento.Name = "lblVlrCancelamento"
        Me.lblVlrCancelamento.Size = New System.Drawing.Size(36, 17)
        Me.lblVlrCancelamento.TabIndex = 1206
        Me.lblVlrCancelamento.Text = "0,00"
        Me.lblVlrCancelamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(831, 71)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(135, 17)
        Me.Label15.TabIndex = 1205
        Me.Label15.Text = "Valor Cancelamento"
        '
        'lblVlrVenda
        '
        Me.lblVlrVenda.AutoSize = True
        Me.lblVlrVenda.Location = New System.Drawing.Point(1029, 25)
        Me.lblVlrVenda.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVlrVenda.Name = "lblVlrVenda"
        Me.lblVlrVenda.Size = New System.Drawing.Size(36, 17)
        Me.lblVlrVenda.TabIndex = 1204
        Me.lblVlrVenda.Text = "0,00"
        Me.lblVlrVenda.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQtdVenda
        '
        Me.lblQtdVenda.AutoSize = True
        Me.lblQtdVenda.Location = New System.Drawing.Point(1049, 5)
        Me.lblQtdVenda.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdVenda.Name = "lblQtdVenda"
        Me.lblQtdVenda.Size = New System.Drawing.Size(16, 17)
        Me.lblQtdVenda.TabIndex = 1203
        Me.lblQtdVenda.Text = "0"
        Me.lblQtdVenda.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQtdCancelamento
        '
        Me.lblQtdCancelamento.AutoSize = True
        Me.lblQtdCancelamento.Location = New System.Drawing.Point(1049, 53)
        Me.lblQtdCancelamento.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblQtdCancelamento.Name = "lblQtdCancelamento"
        Me.lblQtdCancelamento.Size = New System.Drawing.Size(16, 17)
        Me.lblQtdCancelamento.TabIndex = 1202
        Me.lblQtdCancelamento.Text = "0"
        Me.lblQtdCancelamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(840, 53)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 17)
        Me.Label11.TabIndex = 1201
        Me.Label11.Text = "Qtd Cancelamento"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(881, 25)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 17)
        Me.Label7.TabIndex = 1200
        Me.Label7.Text = "Valor venda"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(889, 5)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 17)
        Me.Label5.TabIndex = 1199
        Me.Label5.Text = "Qtd Venda"
        '
        'ckbXmlTodos
        '
        Me.ckbXmlTodos.AutoSize = True
        Me.ckbXmlTodos.Location = New System.Drawing.Point(32, 4)
        Me.ckbXmlTodos.Margin = New System.Windows.Forms.Padding(4)
        Me.ckbXmlTodos.Name = "ckbXmlTodos"
        Me.ckbXmlTodos.Size = New System.Drawing.Size(70, 21)
        Me.ckbXmlTodos.TabIndex = 1198
        Me.ckbXmlTodos.Text = "Todos"
        Me.ckbXmlTodos.UseVisualStyleBackColor = True
        '
        'ckbXmlCancelado
        '
        Me.ckbXmlCancelado.AutoSize = True
        Me.ckbXmlCancelado.Location = New System.Drawing.Point(209, 4)
        Me.ckbXmlCancelado.Margin = New System.Windows.Forms.Padding(4)
        Me.ckbXmlCancelado.Name = "ckbXmlCancelado"
        Me.ckbXmlCancelado.Size = New System.Drawing.Size(104, 21)
        Me.ckbXmlCancelado.TabIndex = 1197
        Me.ckbXmlCancelado.Text = "Cancelados"
        Me.ckbXmlCancelado.UseVisualStyleBackColor = True
        '
        'ckbXmlVenda
        '
        Me.ckbXmlVenda.AutoSize = True
        Me.ckbXmlVenda.Location = New System.Drawing.Point(400, 4)
        Me.ckbXmlVenda.Margin = New System.Windows.Forms.Padding(4)
        Me.ckbXmlVenda.Name = "ckbXmlVenda"
        Me.ckbXmlVenda.Size = New System.Drawing.Size(78, 21)
        Me.ckbXmlVenda.TabIndex = 1196
        Me.ckbXmlVenda.Text = "Vendas"
        Me.ckbXmlVenda.UseVisualStyleBackColor = True
        '
        'btnBuscarXmlBD
        '
        Me.btnBuscarXmlBD.BackColor = System.Drawing.Color.GreenYellow
        Me.btnBuscarXmlBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarXmlBD.Location = New System.Drawing.Point(400, 49)
        Me.btnBuscarXmlBD.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBuscarXmlBD.Name = "btnBuscarXmlBD"
        Me.btnBuscarXmlBD.Size = New System.Drawing.Size(199, 38)
        Me.btnBuscarXmlBD.TabIndex = 1195
        Me.btnBuscarXmlBD.Text = "Buscar Xml BD"
        Me.btnBuscarXmlBD.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label6.Location = New System.Drawing.Point(205, 33)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 17)
        Me.Label6.TabIndex = 1194
        Me.Label6.Text = "Fim"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(28, 34)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 17)
        Me.Label9.TabIndex = 1193
        Me.Label9.Text = "Inicio"
        '
        'dtpFimXmlBD
        '
        Me.dtpFimXmlBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFimXmlBD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFimXmlBD.Location = New System.Drawing.Point(209, 53)
        Me.dtpFimXmlBD.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpFimXmlBD.Name = "dtpFimXmlBD"
        Me.dtpFimXmlBD.Size = New System.Drawing.Size(168, 30)
        Me.dtpFimXmlBD.TabIndex = 1192
        '
        'dtpInicioXmlBD
        '
        Me.dtpInicioXmlBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpInicioXmlBD.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInicioXmlBD.Location = New System.Drawing.Point(32, 53)
        Me.dtpInicioXmlBD.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpInicioXmlBD.Name = "dtpInicioXmlBD"
        Me.dtpInicioXmlBD.Size = New System.Drawing.Size(168, 30)
        Me.dtpInicioXmlBD.TabIndex = 1191
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.GreenYellow
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(944, 574)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(160, 46)
        Me.Button1.TabIndex = 1115
        Me.Button1.Text = "Verificar"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'lstXmlBD
        '
        Me.lstXmlBD.CheckBoxes = True
        Me.lstXmlBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstXmlBD.Location = New System.Drawing.Point(32, 103)
        Me.lstXmlBD.Margin = New System.Windows.Forms.Padding(4)
        Me.lstXmlBD.Name = "lstXmlBD"
        Me.lstXmlBD.Size = New System.Drawing.Size(1071, 454)
        Me.lstXmlBD.TabIndex = 1114
        Me.lstXmlBD.TabStop = False
        Me.lstXmlBD.UseCompatibleStateImageBehavior = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(21, 50)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1143, 670)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage2.Controls.Add(Me.btnBuscarDataXml)
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.Label28)
        Me.TabPage2.Controls.Add(Me.dtpCorrecaoFim)
        Me.TabPage2.Controls.Add(Me.dtpCorrecaoInicio)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.btnCorrecaoDataXML)
        Me.TabPage2.Controls.Add(Me.lstDataAtualizada)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1135, 641)
        Me.TabPage2.TabIndex = 5
        Me.TabPage2.Text = "Salvar Data do Cupom no BD"
        '
        'btnBuscarDataXml
        '
        Me.btnBuscarDataXml.BackColor = System.Drawing.Color.GreenYellow
        Me.btnBuscarDataXml.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscarDataXml.Location = New System.Drawing.Point(609, 57)
        Me.btnBuscarDataXml.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBuscarDataXml.Name = "btnBuscarDataXml"
        Me.btnBuscarDataXml.Size = New System.Drawing.Size(199, 38)
        Me.btnBuscarDataXml.TabIndex = 1219
        Me.btnBuscarDataXml.Text = "Buscar Data Xml"
        Me.btnBuscarDataXml.UseVisualStyleBackColor = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label27.Location = New System.Drawing.Point(207, 39)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(30, 17)
        Me.Label27.TabIndex = 1218
        Me.Label27.Text = "Fim"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label28.Location = New System.Drawing.Point(30, 40)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(40, 17)
        Me.Label28.TabIndex = 1217
        Me.Label28.Text = "Inicio"
        '
        'dtpCorrecaoFim
        '
        Me.dtpCorrecaoFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpCorrecaoFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCorrecaoFim.Location = New System.Drawing.Point(211, 59)
        Me.dtpCorrecaoFim.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpCorrecaoFim.Name = "dtpCorrecaoFim"
        Me.dtpCorrecaoFim.Size = New System.Drawing.Size(168, 30)
        Me.dtpCorrecaoFim.TabIndex = 1216
        '
        'dtpCorrecaoInicio
        '
        Me.dtpCorrecaoInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpCorrecaoInicio.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpCorrecaoInicio.Location = New System.Drawing.Point(34, 59)
        Me.dtpCorrecaoInicio.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpCorrecaoInicio.Name = "dtpCorrecaoInicio"
        Me.dtpCorrecaoInicio.Size = New System.Drawing.Size(168, 30)
        Me.dtpCorrecaoInicio.TabIndex = 1215
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(30, 590)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 17)
        Me.Label14.TabIndex = 1214
        Me.Label14.Text = "0"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(30, 566)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(176, 17)
        Me.Label18.TabIndex = 1213
        Me.Label18.Text = "Faltando Numeros Extrato:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(210, 566)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(573, 52)
        Me.TextBox1.TabIndex = 1212
        '
        'btnCorrecaoDataXML
        '
        Me.btnCorrecaoDataXML.BackColor = System.Drawing.Color.GreenYellow
        Me.btnCorrecaoDataXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCorrecaoDataXML.Location = New System.Drawing.Point(835, 55)
        Me.btnCorrecaoDataXML.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCorrecaoDataXML.Name = "btnCorrecaoDataXML"
        Me.btnCorrecaoDataXML.Size = New System.Drawing.Size(269, 40)
        Me.btnCorrecaoDataXML.TabIndex = 1211
        Me.btnCorrecaoDataXML.Text = "Correção Data XML"
        Me.btnCorrecaoDataXML.UseVisualStyleBackColor = False
        '
        'lstDataAtualizada
        '
        Me.lstDataAtualizada.CheckBoxes = True
        Me.lstDataAtualizada.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDataAtualizada.Location = New System.Drawing.Point(33, 103)
        Me.lstDataAtualizada.Margin = New System.Windows.Forms.Padding(4)
        Me.lstDataAtualizada.Name = "lstDataAtualizada"
        Me.lstDataAtualizada.Size = New System.Drawing.Size(1071, 454)
        Me.lstDataAtualizada.TabIndex = 1210
        Me.lstDataAtualizada.TabStop = False
        Me.lstDataAtualizada.UseCompatibleStateImageBehavior = False
        '
        'FormDetalhesXML
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(1191, 782)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormDetalhesXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Detalhes XML Sat"
        Me.TabPage5.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TreeviewPage.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SourcePage.ResumeLayout(False)
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSair As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents OpenDialog As OpenFileDialog
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents ToolStripContainer1 As ToolStripContainer
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblFileName As ToolStripStatusLabel
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TreeviewPage As TabPage
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents trvNodes As TreeView
    Friend WithEvents PropertyGrid1 As PropertyGrid
    Friend WithEvents SourcePage As TabPage
    Friend WithEvents rtbXmlSource As RichTextBox
    Friend WithEvents MainMenu As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuOpen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents ckbApenasFaltando As CheckBox
    Friend WithEvents lblValorCancelado As Label
    Friend WithEvents lblQtdVendaCancelado As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblValorTotalVenda As Label
    Friend WithEvents lblQtdCupomVenda As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents LstSeparadoCancelados As ListView
    Friend WithEvents btnPasta As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtLocalSalvarXmlSeparado As TextBox
    Private WithEvents btnSelecionaArquivos As Button
    Public WithEvents lbArquivos As ListBox
    Friend WithEvents lstSepararVenda As ListView
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents btnBuscarXmlBD As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents dtpFimXmlBD As DateTimePicker
    Friend WithEvents dtpInicioXmlBD As DateTimePicker
    Friend WithEvents Button1 As Button
    Friend WithEvents lstXmlBD As ListView
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents ckbXmlTodos As CheckBox
    Friend WithEvents ckbXmlCancelado As CheckBox
    Friend WithEvents ckbXmlVenda As CheckBox
    Friend WithEvents lblVlrCancelamento As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblVlrVenda As Label
    Friend WithEvents lblQtdVenda As Label
    Friend WithEvents lblQtdCancelamento As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtExtratosFaltando As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txtFaltaSeparado As TextBox
    Friend WithEvents lblQtdFaltaseparado As Label
    Friend WithEvents lblQtdFaltaXmlSql As Label
    Friend WithEvents lblQtdNEncontradoBD As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents lblCancNencBD As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents btnSalvarEmBD As Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents btnBuscarDataXml As Button
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents dtpCorrecaoFim As DateTimePicker
    Friend WithEvents dtpCorrecaoInicio As DateTimePicker
    Friend WithEvents Label14 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents btnCorrecaoDataXML As Button
    Friend WithEvents lstDataAtualizada As ListView


End Class
End Namespace
