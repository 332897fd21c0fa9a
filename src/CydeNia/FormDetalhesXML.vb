' Provides a form with three workflows over SAT XML. The first opens one file, parses it into a
' shared XmlDocument, and shows it as raw text, as a tree and, for the selected node, in a
' property grid. The second takes several lote files, writes each to a fixed text file and hands
' it to SepararLoteXmlSat, then checks the resulting sales list for gaps in document numbers. The
' third queries the sales and cancellation tables for a date range, lists each row with its vCFe
' value and running totals, and can later rewrite each row's confirmation date from the dEmi and
' hEmi of its own XML. The ListViews carry the data between steps: column 0 holds the full XML,
' which the double-click and save handlers parse again. The total labels act as accumulators,
' because the searches read them back as starting values.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports System.Security
Imports System.Windows.Forms.TreeView
Imports System.Windows.Forms.CheckedListBox
Namespace CydeNia
Partial Public Class FormDetalhesXML
    ''' <summary>
    ''' Shared by Salvar_Data_XML_BancoDados and Salvar_Data_Cancelamento_XML. Each call replaces
    ''' the connection, the command and its text, so these fields only ever hold the objects of the
    ''' latest save.
    ''' </summary>
    Dim con_xmlRetorn As SqlConnection
    ''' <summary>
    ''' Built once when the form is created, so the two save functions use the server, database and
    ''' login the settings held at that moment. Each search function builds its own string on every
    ''' call instead.
    ''' </summary>
    Dim strCon_xmlRetorn As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim adpt_xmlRetorn As SqlDataAdapter
    Dim tabela_xmlRetorn As DataTable
    Dim Cmd_xmlRetorn As SqlCommand
    Dim dr_xmlRetorn As SqlDataReader
    Dim incluindo_xmlRetorn As Boolean
    Dim strCmdSalvar_xmlRetorn, verificaoSenha_xmlRetorn As String

    ''' <summary>
    ''' Backing field of NomeArquivo. It stays empty until a file is opened through mnuOpen.
    ''' </summary>
    Private _nomeArquivo As String = System.String.Empty
    ''' <summary>
    ''' Created on first use and then reused. Each LoadXml replaces its whole content, so it holds
    ''' only the last file loaded by either CarregarApenasArquivo or CarregarArquivo.
    ''' </summary>
    Private mDocumento As XmlDocument = Nothing
    ''' <summary>
    ''' Receives each path that Buscar_Arquivos_Pasta loads without error. Unlike lbArquivos, it is
    ''' not cleared when a new selection starts.
    ''' </summary>
    Private arquivos As New List(Of String)

    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click

        If OpenDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Assigning the property before loading puts the path in lblFileName even when the
            ' load that follows throws on a malformed file.
            Me.NomeArquivo = OpenDialog.FileName

            Me.CarregarApenasArquivo(Me.NomeArquivo)
        End If
    End Sub

    ''' <summary>
    ''' Shows a single file without splitting it. It parses into mDocumento, fills the source box
    ''' and rebuilds the tree, but writes no lote file and leaves the sales and cancellation lists
    ''' untouched.
    ''' </summary>
    Private Sub CarregarApenasArquivo(ByVal Nome_Arquivo)
        If mDocumento Is Nothing Then
            mDocumento = New XmlDocument
        End If

        ' Read as UTF-8, the encoding of the SAT's XML. LoadXml takes a string, so the encoding
        ' in the XML declaration does not change how the bytes were decoded. A malformed file
        ' throws before the views are updated.
        Dim conteudoArquivo = File.ReadAllText(Nome_Arquivo, Encoding.UTF8)
        mDocumento.LoadXml(conteudoArquivo)

        rtbXmlSource.Text = conteudoArquivo

        ' Popula o TreeView
        trvNodes.Nodes.Clear()
        ' Only the document element is walked, so the XML declaration and any top-level comments
        ' or processing instructions never appear in the tree.
        Call Me.PreencheTreeView(trvNodes.Nodes, mDocumento.DocumentElement)
    End Sub
    ''' <summary>
    ''' Batch counterpart of CarregarApenasArquivo, called once per selected file. It does not touch
    ''' the tree, so the tree keeps whatever the last single-file open put there.
    ''' </summary>
    Private Sub CarregarArquivo(ByVal Nome_Arquivo)


        If mDocumento Is Nothing Then
            mDocumento = New XmlDocument
        End If

        ' A read or parse error here propagates to Buscar_Arquivos_Pasta, which skips that file
        ' without adding it to lbArquivos. Read as UTF-8, like a single file.
        Dim conteudoArquivo = File.ReadAllText(Nome_Arquivo, Encoding.UTF8)
        mDocumento.LoadXml(conteudoArquivo)

        rtbXmlSource.Text = conteudoArquivo

        ' Reached only after LoadXml succeeds, so text that does not parse is never handed to the
        ' splitter.
        Salvar_Lote_Xml(conteudoArquivo)
    End Sub

    ''' <summary>
    ''' ListView.Clear removes the columns as well as the items, which is why all seven columns are
    ''' added again on every call; without it each run would append seven more. Other methods read
    ''' these columns by index: the double-click and save handlers parse column 0 as XML, and
    ''' Verificar_Sequencia_Xml_Lote reads column 3, so the column order must stay as it is.
    ''' </summary>
    Public Sub Criar_Lista_Xml_Venda()

        '''''INICIO lista_XML VENDA ''''
        Me.lstSepararVenda.Clear()
        ' Reset to 0 before a batch because Salvar_Lote_Xml passes the text of these labels to
        ' separar_textII for every file.
        Me.lblQtdCupomVenda.Text = 0
        Me.lblValorTotalVenda.Text = 0
        Me.lstSepararVenda.Items.Clear()

        Me.lstSepararVenda.View = View.Details
        Me.lstSepararVenda.Columns.Add("Xml Sat", 120, HorizontalAlignment.Left)
        Me.lstSepararVenda.Columns.Add("Chave de Acesso ", 180, HorizontalAlignment.Left)
        Me.lstSepararVenda.Columns.Add("Nº Serie SAT", 80, HorizontalAlignment.Center)
        Me.lstSepararVenda.Columns.Add("Nº Documento", 80, HorizontalAlignment.Center)
        Me.lstSepararVenda.Columns.Add("Data de Emissão", 180, HorizontalAlignment.Center)
        Me.lstSepararVenda.Columns.Add("Valor", 120, HorizontalAlignment.Right)
        Me.lstSepararVenda.Columns.Add("Lote", 120, HorizontalAlignment.Right)
        Me.lstSepararVenda.CheckBoxes = False
        Me.lstSepararVenda.FullRowSelect = False
        ''''''FIM lista_XML VENDA
    End Sub
    ''' <summary>
    ''' Resets the cancellation list the same way as the sales list, with the same seven column
    ''' positions. Consultar_ExtratoCancelados reads column 3 and the double-click and save handlers
    ''' read column 0.
    ''' </summary>
    Public Sub Criar_Lista_Xml_Cancel()
        '''''INICIO lista_XML Cancelado ''''
        Me.LstSeparadoCancelados.Clear()
        Me.lblQtdVendaCancelado.Text = 0
        Me.lblValorCancelado.Text = 0
        Me.LstSeparadoCancelados.Items.Clear()

        Me.LstSeparadoCancelados.View = View.Details
        Me.LstSeparadoCancelados.Columns.Add("Xml Cancelamento", 120, HorizontalAlignment.Left)
        Me.LstSeparadoCancelados.Columns.Add("Chave de Acesso ", 180, HorizontalAlignment.Left)
        Me.LstSeparadoCancelados.Columns.Add("Nº Serie SAT", 60, HorizontalAlignment.Center)
        Me.LstSeparadoCancelados.Columns.Add("Nº Documento", 60, HorizontalAlignment.Center)
        Me.LstSeparadoCancelados.Columns.Add("Data e Hora", 180, HorizontalAlignment.Center)
        Me.LstSeparadoCancelados.Columns.Add("Valor", 120, HorizontalAlignment.Right)
        Me.LstSeparadoCancelados.Columns.Add("Lote", 80, HorizontalAlignment.Right)
        LstSeparadoCancelados.CheckBoxes = False
        LstSeparadoCancelados.FullRowSelect = False
        ''''''FIM lista_XML Cancelado
    End Sub

    ''' <summary>
    ''' The fixed file is rewritten for each lote, because a StreamWriter opened on a path alone
    ''' overwrites the file rather than appending. separar_textII therefore sees only the current
    ''' file's text. If the folder does not exist, the constructor throws and Buscar_Arquivos_Pasta
    ''' skips that file.
    ''' </summary>
    Public Sub Salvar_Lote_Xml(ByVal Conteudo)
        Dim filePath As String = "C:\Taltedex_\Sat\LoteParaSeparar.txt"

        Dim sw As New StreamWriter(filePath)
        sw.WriteLine(Conteudo)
        ' Closing before the call flushes all the text to disk, so separar_textII reads the
        ' complete content from the path it is given.
        sw.Close()

        SepararLoteXmlSat.separar_textII(filePath, Me.txtLocalSalvarXmlSeparado.Text, lblQtdCupomVenda.Text, lblValorTotalVenda.Text, lblQtdVendaCancelado.Text, lblValorCancelado.Text)
    End Sub
    ''' <summary>
    ''' Recursive depth-first copy of the XML that keeps child order. Each node is labelled with
    ''' XmlNode.Name, so elements show their tag and text nodes show as #text. Attributes are not in
    ''' ChildNodes, so they appear only through the property grid, by way of the XmlNode kept in
    ''' Tag.
    ''' </summary>
    Private Sub PreencheTreeView(ByVal TreeNodes As TreeNodeCollection, ByVal Xml_Node As XmlNode)
        Dim tn As TreeNode = TreeNodes.Add(Xml_Node.Name)

        tn.Tag = Xml_Node

        For Each subNo As XmlNode In Xml_Node.ChildNodes
            Me.PreencheTreeView(tn.Nodes, subNo)
        Next

        ' Runs at the end of every recursive call. Once the outermost call returns, the whole tree
        ' is expanded.
        Call trvNodes.ExpandAll()
    End Sub
    Private Property NomeArquivo As String
        Get
            Return _nomeArquivo
        End Get
        Set(value As String)
            ' Every assignment also updates the label, so lblFileName always shows the path last
            ' set.
            lblFileName.Text = value
            _nomeArquivo = value
        End Set
    End Property
    Private Sub trvNodes_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvNodes.AfterSelect
        ' Reads as "is not Nothing". It skips the update when a selection leaves no node selected.
        If trvNodes.SelectedNode Is Nothing = False Then
            ' Tag holds the XmlNode that PreencheTreeView stored, so the grid shows that node's
            ' own properties, such as Name, InnerText and Attributes.
            PropertyGrid1.SelectedObject = trvNodes.SelectedNode.Tag
        End If
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        ' Ends the whole application, whereas btnSair only disposes this form.
        Application.Exit()
    End Sub

    Private Sub FormDetalhesXML_Load(sender As Object, e As EventArgs) Handles Me.Load


    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Sair()
    End Sub

    Private Sub Sair()
        ' Dispose closes the form and releases its controls, so this instance cannot be shown
        ' again afterwards.
        Me.Dispose()

    End Sub

    Public Sub limpar_Busca()

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''INICIO  SEPARAR CUPOM VENDA''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Verificar_Sequencia_Xml_Lote()
        ' Same walk as Verificar_Sequencia_Xml, but over column 3 (Nº Documento) of
        ' lstSepararVenda, compared with the padded number. A number absent from the sales list is
        ' not counted as missing when Consultar_ExtratoCancelados finds it in the cancellation
        ' list. The loop ends only when every row has matched some padded number. Duplicated
        ' numbers each count toward that total.
        Me.txtFaltaSeparado.Text = ""
        ' Counting by enumeration gives the same value as Items.Count. A zero count exits before
        ' the loop could index row 0 of an empty list.
        Dim QtdItems As Integer = 0
        Dim QuantidadeItems As New ListViewItem
        For Each QuantidadeItems In lstSepararVenda.Items
            QtdItems = QtdItems + 1
        Next

        If QtdItems = 0 Then
            Exit Sub
        End If

        Dim contadorSep As Integer = 0

        ' The search starts at number 0, padded to "000000", and goes up by one after each full
        ' pass over the rows.
        Dim extrato As String = encontrarNumeroExtrato(contadorSep)
        Dim contadorSepl As Integer = 0
        Dim primeiroNumerodoSepara As String = ""
        Dim contItemSep As Integer = 0
        Dim achouSepara As String = ""
        Dim contadorFaltaSep As Integer = 0
        Do

            Dim existe As String = ""
            ' A trimmed text comparison, so a row holding "12" does not match "000012". The list
            ' must carry the same six-digit padding for a row to count.
            If Trim(lstSepararVenda.Items.Item(contItemSep).SubItems(3).Text) = Trim(extrato) Then
                lstSepararVenda.Items.Item(contItemSep).ForeColor = Color.Blue
                If primeiroNumerodoSepara = "" Then
                    ' Only the first match writes INICIO, and it replaces any text already in the
                    ' box. For example, a first match on 000003 gives " INICIO: 000003 ----- ".
                    txtFaltaSeparado.Text = " INICIO: " & extrato & " ----- "
                End If
                primeiroNumerodoSepara = "sim"
                existe = "sim"
                achouSepara = "sim"
            Else
                existe = ""
            End If
            contItemSep = contItemSep + 1
            ' One number has now been compared with every row. Gaps are reported only after the
            ' first match, so numbers below the lowest one present are never listed as Falta.
            If QtdItems = contItemSep Then

                If primeiroNumerodoSepara = "sim" Then
                    If (achouSepara = "") Then
                        ' Receives the padded number and looks for it in column 3 of
                        ' LstSeparadoCancelados.
                        If (CBool(Consultar_ExtratoCancelados(extrato)) = False) Then
                            txtFaltaSeparado.Text = txtFaltaSeparado.Text & " Falta: " & extrato & ","
                            contadorFaltaSep = contadorFaltaSep + 1
                        End If
                    End If
                End If
                ' Resets the row index and moves to the next padded number. achouSepara is cleared
                ' so the next pass starts as "not found".
                contItemSep = 0
                contadorSep = contadorSep + 1
                extrato = encontrarNumeroExtrato(contadorSep)
                achouSepara = ""

            End If
            If (existe = "sim") Then
                contadorSepl = contadorSepl + 1
            End If
        Loop Until contadorSepl = QtdItems
        ' "extrato - 1" converts the padded text to a number, so FINAL is shown unpadded. Trace
        ' with rows 000003, 000004, 000006 in that order: 3 matches row 0 and writes INICIO; 5
        ' finds no row and becomes Falta unless it is cancelled; 6 matches the last row, which
        ' completes a pass and advances extrato to "000007". The third match ends the loop, and
        ' FINAL shows 6.
        txtFaltaSeparado.Text = txtFaltaSeparado.Text & vbNewLine & " FINAL: " & extrato - 1 & ". "
        lblQtdFaltaseparado.Text = contadorFaltaSep
    End Sub
    ''' <summary>
    ''' Linear scan of column 3 of the cancellation rows. The first row whose trimmed text equals
    ''' the given number turns blue and the function returns True. Otherwise contadorSepl is set to
    ''' the row count after the last row, which ends the loop with False. The return type is Object,
    ''' so the caller wraps the result in CBool.
    ''' </summary>
    Private Function Consultar_ExtratoCancelados(ByVal extrato)
        Dim QtdItemsCanc As Integer = 0
        Dim QntidadeItemsCanc As New ListViewItem
        For Each QntidadeItemsCanc In LstSeparadoCancelados.Items
            QtdItemsCanc = QtdItemsCanc + 1
        Next

        ' An empty cancellation list returns False at once, so every gap in the sales list then
        ' counts as missing.
        If QtdItemsCanc = 0 Then
            Return False
        End If

        Dim contadorSep As Integer = 0

        Dim extratoC As String = encontrarNumeroExtrato(contadorSep)
        Dim contadorSepl As Integer = 0
        Dim primeiroNumerodoSepara As String = ""
        Dim contItemSep As Integer = 0
        Dim achouSepara As String = ""

        Do

            Dim existe As String = ""
            ' Both sides are trimmed. The caller passes a six-digit padded number, so the
            ' cancellation list must use the same padding to match.
            If Trim(LstSeparadoCancelados.Items.Item(contItemSep).SubItems(3).Text) = Trim(extrato) Then
                LstSeparadoCancelados.Items.Item(contItemSep).ForeColor = Color.Blue
                contadorSepl = QtdItemsCanc
                Return True
            End If
            contItemSep = contItemSep + 1
            If QtdItemsCanc = contItemSep Then
                contadorSepl = QtdItemsCanc
            End If


        Loop Until contadorSepl = QtdItemsCanc
        Return False
    End Function

    Private Sub btnSelecionaArquivos_Click(sender As Object, e As EventArgs) Handles btnSelecionaArquivos.Click
        Botao_Buscar_Iniciar()
    End Sub
    Public Sub Botao_Buscar_Iniciar()
        ' Hidden at the start of each run, so a new search begins with the save button hidden.
        btnSalvarEmBD.Visible = False
        Me.txtFaltaSeparado.Text = ""
        Me.lblQtdFaltaseparado.Text = 0
        Me.lblQtdNEncontradoBD.Text = 0
        Me.lblCancNencBD.Text = 0
        ' Separando lote Sat
        If txtLocalSalvarXmlSeparado.Text = "" Then
            MsgBox("É obrigatorio selecionar a pasta onde sera salvo os arquivos separados!")
            Me.btnPasta.Focus()
            Call ChooseFolder()

            Exit Sub
        End If
        ' Must run before the sequence check, because the check reads the rows that splitting the
        ' selected files adds to lstSepararVenda.
        Buscar_Arquivos_Pasta()

        ' Also runs when the file dialog was cancelled. In that case it checks the rows left by
        ' the previous run, because the lists are cleared only after an OK.
        Verificar_Sequencia_Xml_Lote()

        ' Iniciar_Espera runs once per file inside Buscar_Arquivos_Pasta, while this single
        ' Finalizar_espera runs even when the dialog was cancelled.
        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub
    Public Sub Buscar_Arquivos_Pasta()

        Dim dlg As OpenFileDialog = New OpenFileDialog()
        ' Multiselect makes FileNames return every chosen path. With a single choice it holds one
        ' entry.
        dlg.Multiselect = True
        dlg.Title = "Selecionar Arquivo(s)"
        dlg.InitialDirectory = "C:\Dados\"
        dlg.Filter = "Images (*.txt;)|*.txt;|All files (*.*)|*.*"
        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        ' FilterIndex counts from 1, so 2 preselects the "All files (*.*)" entry rather than the
        ' first filter.
        dlg.FilterIndex = 2
        dlg.RestoreDirectory = True
        dlg.ReadOnlyChecked = True
        dlg.ShowReadOnly = True

        If dlg.ShowDialog() = DialogResult.OK Then

            ' Cleared only once the dialog returns OK, so cancelling keeps the previous file list
            ' and results.
            Me.lbArquivos.Items.Clear()
            Criar_Lista_Xml_Venda()
            Criar_Lista_Xml_Cancel()
            For Each arquivoConsultar As String In dlg.FileNames
                Aguarde_Em_Andamento.Iniciar_Espera()
                Try
                    CarregarArquivo(arquivoConsultar)
                    ' Added only after CarregarArquivo returns without throwing, so lbArquivos
                    ' lists just the files that were read, parsed and split.
                    Me.lbArquivos.Items.Add(arquivoConsultar)
                    arquivos.Add(arquivoConsultar)
                Catch ex As SecurityException
                    ' The user lacks appropriate permissions to read files, discover paths, etc.
                Catch ex As Exception
                End Try


            Next
        End If

    End Sub
    Public Sub ChooseFolder()
        ' Only an OK result changes the text. Cancelling keeps any folder chosen before.
        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtLocalSalvarXmlSeparado.Text = Me.FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    Private Sub btnPasta_Click(sender As Object, e As EventArgs) Handles btnPasta.Click
        ChooseFolder()

    End Sub

    Private Sub txtLocalSalvarXmlSeparado_TextChanged(sender As Object, e As EventArgs) Handles txtLocalSalvarXmlSeparado.TextChanged

    End Sub

    Private Sub lstSepararVenda_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSepararVenda.SelectedIndexChanged

    End Sub
    Private Sub lstSepararVenda_DoubleClick(sender As Object, e As EventArgs) Handles lstSepararVenda.DoubleClick
        If lstSepararVenda.Items.Count > 0 Then
            ' Takes the first selected row, whichever row was double-clicked. Column 0 is parsed
            ' as XML, and text that does not parse throws before anything is saved.
            Dim conteudoarquivo As String = Me.lstSepararVenda.SelectedItems(0).SubItems(0).Text
            Dim Xml = XElement.Parse(conteudoarquivo)
            ' The XML is written to the sale return path, replacing that file, before the print
            ' routine is called.
            Xml.Save(Local_XML_Sat.localxmlSatVendaRetorno)
            FormMontagemSat.BotaoImprimirCupom()

        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''FIM  SEPARAR CUPOM VENDA''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ckbApenasFaltando_CheckedChanged(sender As Object, e As EventArgs) Handles ckbApenasFaltando.CheckedChanged


    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''INICIO  SEPARAR CUPOM CANCELADOS''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub LstSeparadoCancelados_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSeparadoCancelados.SelectedIndexChanged

    End Sub

    Private Sub LstSeparadoCancelados_DoubleClick(sender As Object, e As EventArgs) Handles LstSeparadoCancelados.DoubleClick
        If LstSeparadoCancelados.Items.Count > 0 Then
            ' Same steps as the sales double-click, but the XML is saved to the cancellation
            ' return path and the cancellation print routine is called.
            Dim conteudoarquivo As String = Me.LstSeparadoCancelados.SelectedItems(0).SubItems(0).Text
            Dim Xml = XElement.Parse(conteudoarquivo)
            Xml.Save(Local_XML_Sat.localxmlSatCancelRetorno)
            FormMontagemSat.impressaoCupomSatCancel()
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''FIM  SEPARAR CUPOM CANCELADOS''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub btnBuscarXmlBD_Click(sender As Object, e As EventArgs) Handles btnBuscarXmlBD.Click
        ' The wait indicator covers the whole search, including the sequence check that
        ' Tipo_Pesquisa runs.
        Aguarde_Em_Andamento.Iniciar_Espera()

        Tipo_Pesquisa()

        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub
    Public Sub Tipo_Pesquisa()
        ' Resets the list and zeroes the total labels before any search. The searches read those
        ' labels back as their starting totals, so without the reset a new search would add to the
        ' old totals.
        Iniciar_Lista_XmlBancoDados()
        Me.txtExtratosFaltando.Text = ""
        Me.lblQtdFaltaXmlSql.Text = 0
        If Me.ckbXmlTodos.Checked = True Then

            ' Sales are searched first. Each search appends after the rows already present, so the
            ' combined list holds sales rows followed by cancellation rows, and the sequence check
            ' walks both.
            pesquisarXmlBancoDados()
            pesquisarXmlCanceladoBancoDados()
            Verificar_Sequencia_Xml()
        ElseIf Me.ckbXmlCancelado.Checked = True Then

            pesquisarXmlCanceladoBancoDados()
            Verificar_Sequencia_Xml()

        ElseIf Me.ckbXmlVenda.Checked = True Then

            pesquisarXmlBancoDados()
            Verificar_Sequencia_Xml()
        Else
            MsgBox("Selecione: Todos(Venda e cancelado) ou Venda ou Cancelado. Automaticamente será selecionado Todos!")
            Me.ckbXmlTodos.Checked = True
        End If
    End Sub
    Public Sub Iniciar_Lista_XmlBancoDados()

        '''''INICIO lista_XML BANCO DE DADOS''''
        lstXmlBD.Clear()
        lstXmlBD.Items.Clear()

        lstXmlBD.View = View.Details
        lstXmlBD.Columns.Add("Xml Sat", 200, HorizontalAlignment.Left)
        lstXmlBD.Columns.Add("Chave de Acesso ", 200, HorizontalAlignment.Left)
        lstXmlBD.Columns.Add("Nº Documento", 80, HorizontalAlignment.Center)
        lstXmlBD.Columns.Add("Data de Emissão", 180, HorizontalAlignment.Center)
        lstXmlBD.Columns.Add("Valor", 120, HorizontalAlignment.Right)
        lstXmlBD.CheckBoxes = False
        lstXmlBD.FullRowSelect = False
        ' Written as "0,00" because the searches convert this text back to Double. In a culture
        ' whose decimal separator is a comma, that reads as 0.
        Me.lblVlrCancelamento.Text = "0,00"
        Me.lblVlrVenda.Text = "0,00"
        Me.lblQtdCancelamento.Text = "0"
        Me.lblQtdVenda.Text = "0"
        ''''''FIM lista_XML BANCO DE DADOS
    End Sub
    ''' <summary>
    ''' Returns False on every path, success included. The results are the rows added to lstXmlBD
    ''' and the two cancellation labels.
    ''' </summary>
    Public Function pesquisarXmlCanceladoBancoDados()
        ' The picker's Text is converted to Date using the current culture. Only the day part is
        ' kept, through the "yyyy-MM-dd" format below.
        Dim inicio As Date = dtpInicioXmlBD.Text
        Dim fim As Date = dtpFimXmlBD.Text

        Dim inicio2 = inicio.ToString("yyyy-MM-dd")
        Dim fim2 = fim.ToString("yyyy-MM-dd")
        Dim comando As String = ""


        ' Bounds are inclusive, as in the sales query, and both run from 00:00:00.000 to
        ' 23:59:59.997 (the last instant a datetime holds), so the whole of both days is searched.
        ' NOLOCK reads without shared locks, so rows from uncommitted transactions can appear.
        comando = "select valorCupom, XmlRetorno,Situacao, DataConfirmacao, NumeroExtrato, ChaveConsulta 
        from tblCancelamentoSatXml  (NOLOCK) where DataHoraAtualizacao >= @inicio and
        DataHoraAtualizacao <= @fim
        order by numeroextrato"

        Dim con As SqlConnection = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        Dim cmd As SqlCommand = New SqlCommand(comando)
        ' The bounds are sent as text parameters, and the server converts them for the comparison
        ' with DataHoraAtualizacao.
        cmd.Parameters.AddWithValue("@inicio", inicio2 & " 00:00:00.000")
        cmd.Parameters.AddWithValue("@fim", fim2 & " 23:59:59.997")
        cmd.Connection = con
        Dim ds As DataSet = New DataSet
        Dim da As SqlDataAdapter = New SqlDataAdapter

        ' An error in Open or Fill is logged and ends the search, with the connection released.
        Try
            con.Open()

            da.SelectCommand = cmd
            da.Fill(ds, "tblCancelamentoSatXml")
            ' Close sits inside the Try, so a failure in Fill skips it. The Finally still disposes
            ' the connection on every path.
            con.Close()

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função pesquisarXlmCanceladoBancoDados: " & ex.ToString & "", "FormDetalhesXML")
            Return False
        Finally
            con.Dispose()
        End Try


        ' contador starts at the current row count, so it always indexes the row just added. For
        ' example, after five sales rows the first cancellation row is Items(5).
        Dim contador As Integer = 0

        Dim item As New System.Windows.Forms.ListViewItem
        For Each item In Me.lstXmlBD.Items
            contador = contador + 1
        Next


        ' Starts from the label, not from zero, so the total continues from whatever value the
        ' label holds.
        Dim valorTotal As Double = Me.lblVlrCancelamento.Text

        Dim qtdCancelado As Integer = 0
        For x As Integer = 0 To ds.Tables("tblCancelamentoSatXml").Rows.Count - 1


            Dim itemlstXmlBD As New System.Windows.Forms.ListViewItem


            ' Assigning a DataRow value to a String throws when the column is DBNull. Rows added
            ' before that point stay in the list.
            Dim XmlRetorno As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("XmlRetorno")
            ' The text passed to Items.Add becomes SubItems(0). The following SubItems.Add calls
            ' fill columns 1 to 4 in order: key, number, date and value.
            lstXmlBD.Items.Add(XmlRetorno)

            Dim ChaveConsulta As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("ChaveConsulta")
            lstXmlBD.Items(contador).SubItems.Add(ChaveConsulta)

            Dim NumeroExtrato As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("NumeroExtrato")
            lstXmlBD.Items(contador).SubItems.Add(NumeroExtrato)



            Dim DataConfirmacao As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("DataConfirmacao")
            lstXmlBD.Items(contador).SubItems.Add(DataConfirmacao)

            ' A malformed XmlRetorno throws out of the method here, after the row's first four
            ' columns have already been added. "//vCFe" takes the first vCFe at any depth, and it
            ' matches only an element that has no namespace.
            Dim var_XmlRetorno As XElement = XElement.Parse(XmlRetorno)
            Dim doc = var_XmlRetorno.ToString
            Dim nav As XPath.XPathNavigator = var_XmlRetorno.CreateNavigator()

            Dim iterator As XPath.XPathNodeIterator
            Dim nodo As XPath.XPathNavigator
            nodo = nav.SelectSingleNode("/CFe/infCFe")


            Dim nodoVCFe As XPath.XPathNavigator
            nodoVCFe = nav.SelectSingleNode("//vCFe")
            ' The decimal point from the XML is swapped for a comma before the implicit conversion
            ' to Double, so this assumes a culture whose decimal separator is a comma: "12.50"
            ' becomes "12,50" and reads as 12.5. If the XML has no vCFe element, nodoVCFe is
            ' Nothing and ToString throws.
            Dim valorCFe As Double = Replace(nodoVCFe.ToString(), ".", ",")
            ' Formatted with two decimals in the current culture, for example 12.5 as "12,50"
            ' where the separator is a comma.
            lstXmlBD.Items(contador).SubItems.Add(valorCFe.ToString("N2"))
            valorTotal = valorTotal + valorCFe
            qtdCancelado = qtdCancelado + 1

            contador = contador + 1

        Next
        ' The label is written only after the loop, so a row that throws leaves the label at its
        ' previous value.
        Me.lblVlrCancelamento.Text = valorTotal.ToString("N2")
        Me.lblQtdCancelamento.Text = qtdCancelado
        Return False
    End Function

    ''' <summary>
    ''' Same structure as the cancellation search, but it reads tblRetornoSatXml and accumulates
    ''' into lblVlrVenda and lblQtdVenda.
    ''' </summary>
    Public Function pesquisarXmlBancoDados()

        Dim inicio As Date = dtpInicioXmlBD.Text
        Dim fim As Date = dtpFimXmlBD.Text

        Dim inicio2 = inicio.ToString("yyyy-MM-dd")
        Dim fim2 = fim.ToString("yyyy-MM-dd")
        Dim comando As String = ""


        ' Called with the same yyyy-MM-dd bounds before the select runs. Its return value is not
        ' used here.
        VerificarSatEmitidoENaoSalvo.VerificarSatEmitidoENaoSalvoBanco(inicio2, fim2)
        ' Only rows whose Situacao is Confirmada or Enviado are listed. The cancellation search
        ' applies no filter on Situacao.
        comando = "select valorCupom,XmlRetorno, DataConfirmacao, NumeroExtrato, ChaveConsulta 
            From tblRetornoSatXml  (NOLOCK) where DataHoraAtualizacao >= @inicio and
            DataHoraAtualizacao <= @fim and Situacao in ('Confirmada','Enviado')
            order by NumeroExtrato"

        Dim con As SqlConnection = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        Dim cmd As SqlCommand = New SqlCommand(comando)
        cmd.Parameters.AddWithValue("@inicio", inicio2 & " 00:00:00.000")
        cmd.Parameters.AddWithValue("@fim", fim2 & " 23:59:59.997")
        cmd.Connection = con
        Dim ds As DataSet = New DataSet
        Dim da As SqlDataAdapter = New SqlDataAdapter

        Try
            con.Open()

            da.SelectCommand = cmd
            da.Fill(ds, "tblRetornoSatXml")
            con.Close()

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função pesquisarXlmBancoDados: " & ex.ToString & "", "FormDetalhesXML")
            Return False
        Finally
            con.Dispose()
        End Try


        ' As in the cancellation search, the index starts after any rows already listed. Since
        ' Tipo_Pesquisa runs this search first, it starts at 0.
        Dim contador As Integer = 0

        Dim item As New System.Windows.Forms.ListViewItem
        For Each item In Me.lstXmlBD.Items
            contador = contador + 1
        Next


        Dim valorTotal As Double = Me.lblVlrVenda.Text

        Dim qtdVenda As Integer = 0
        For x As Integer = 0 To ds.Tables("tblRetornoSatXml").Rows.Count - 1

            Dim itemlstXmlBD As New System.Windows.Forms.ListViewItem


            Dim XmlRetorno As String = ds.Tables("tblRetornoSatXml").Rows(x)("XmlRetorno")
            lstXmlBD.Items.Add(XmlRetorno)

            Dim ChaveConsulta As String = ds.Tables("tblRetornoSatXml").Rows(x)("ChaveConsulta")
            lstXmlBD.Items(contador).SubItems.Add(ChaveConsulta)

            Dim NumeroExtrato As String = ds.Tables("tblRetornoSatXml").Rows(x)("NumeroExtrato")
            lstXmlBD.Items(contador).SubItems.Add(NumeroExtrato)



            Dim DataConfirmacao As String = ds.Tables("tblRetornoSatXml").Rows(x)("DataConfirmacao")
            lstXmlBD.Items(contador).SubItems.Add(DataConfirmacao)

            Dim var_XmlRetorno As XElement = XElement.Parse(XmlRetorno)
            Dim doc = var_XmlRetorno.ToString
            Dim nav As XPath.XPathNavigator = var_XmlRetorno.CreateNavigator()

            Dim iterator As XPath.XPathNodeIterator
            Dim nodo As XPath.XPathNavigator
            nodo = nav.SelectSingleNode("/CFe/infCFe")


            Dim nodoVCFe As XPath.XPathNavigator
            nodoVCFe = nav.SelectSingleNode("//vCFe")
            ' Same point-to-comma conversion as in the cancellation search, with the same
            ' dependence on the culture and on a vCFe element being present.
            Dim valorCFe As Double = Replace(nodoVCFe.ToString(), ".", ",")
            lstXmlBD.Items(contador).SubItems.Add(valorCFe.ToString("N2"))
            valorTotal = valorTotal + valorCFe
            qtdVenda = qtdVenda + 1

            contador = contador + 1

        Next
        Me.lblVlrVenda.Text = valorTotal.ToString("N2")
        Me.lblQtdVenda.Text = qtdVenda
        Return False


    End Function
    ''''''''''''VEFICADO DE SEGUENCIA XML'''''''''''''''
    Private Sub ckbXmlTodos_CheckedChanged(sender As Object, e As EventArgs) Handles ckbXmlTodos.CheckedChanged
        If ckbXmlTodos.Checked Then
            ckbXmlCancelado.Checked = False
            ckbXmlVenda.Checked = False
        End If
    End Sub

    Private Sub ckbXmlCancelado_CheckedChanged(sender As Object, e As EventArgs) Handles ckbXmlCancelado.CheckedChanged
        If ckbXmlCancelado.Checked Then
            ckbXmlVenda.Checked = False
            ckbXmlTodos.Checked = False
        End If
    End Sub

    Private Sub ckbXmlVenda_CheckedChanged(sender As Object, e As EventArgs) Handles ckbXmlVenda.CheckedChanged
        If ckbXmlVenda.Checked Then
            ckbXmlCancelado.Checked = False
            ckbXmlTodos.Checked = False
        End If
    End Sub

    Private Sub lstXmlBD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstXmlBD.SelectedIndexChanged

    End Sub

    Private Sub lstXmlBD_DoubleClick(sender As Object, e As EventArgs) Handles lstXmlBD.DoubleClick
        If lstXmlBD.Items.Count > 0 Then
            ' The list mixes sales and cancellations, so the type is decided from the XML content.
            ' ContarVenda is tried first; when both counts are 0, nothing is saved or printed.
            Dim conteudoarquivo As String = Me.lstXmlBD.SelectedItems(0).SubItems(0).Text

            Dim Xml = XElement.Parse(conteudoarquivo)
            Dim QtdVenda = SepararLoteXmlSat.ContarVenda(conteudoarquivo)

            If QtdVenda > 0 Then
                Xml.Save(Local_XML_Sat.localxmlSatVendaRetorno)
                FormMontagemSat.BotaoImprimirCupom()
            Else
                Dim QtdCancel = SepararLoteXmlSat.ContarCancelamento(conteudoarquivo)
                If QtdCancel > 0 Then
                    Xml.Save(Local_XML_Sat.localxmlSatCancelRetorno)
                    FormMontagemSat.impressaoCupomSatCancel()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same walk as Verificar_Sequencia_Xml_Lote, over column 2 of lstXmlBD. Each row is compared
    ''' with the counter as a plain number, because Trim(contador) gives "5", not "000005", while
    ''' INICIO and Falta show the padded form. Cancellation rows sit in the same list and count as
    ''' present, so no separate cancellation lookup is made.
    ''' </summary>
    Public Sub Verificar_Sequencia_Xml()
        Me.txtExtratosFaltando.Text = ""
        Dim QtdItems As Integer = 0
        Dim _QntidadeItems As New ListViewItem
        For Each _QntidadeItems In lstXmlBD.Items
            QtdItems = QtdItems + 1
        Next

        If QtdItems = 0 Then
            Exit Sub
        End If

        Dim contador As Integer = 0

        Dim extrato As String = encontrarNumeroExtrato(contador)
        Dim contadorl As Integer = 0
        Dim primeiroNumeroderetorno As String = ""
        Dim contItem As Integer = 0
        Dim achou As String = ""
        Dim contadorFalta As Integer = 0
        Do
            Dim existe As String = ""
            ' Trace with stored numbers 3, 4 and 6: 3 writes INICIO 000003, 5 adds " Falta:
            ' 000005,", and the match on 6 in the last row advances the counter to 7, which ends
            ' the loop. The box then shows FINAL 6, and lblQtdFaltaXmlSql shows 1.
            If Trim(lstXmlBD.Items.Item(contItem).SubItems(2).Text) = Trim(contador) Then
                lstXmlBD.Items.Item(contItem).ForeColor = Color.Blue
                If primeiroNumeroderetorno = "" Then
                    txtExtratosFaltando.Text = " INICIO: " & extrato & " ----- "
                End If
                primeiroNumeroderetorno = "sim"
                existe = "sim"
                achou = "sim"
            Else
                existe = ""
            End If
            contItem = contItem + 1
            If QtdItems = contItem Then
                If primeiroNumeroderetorno = "sim" Then
                    If (achou = "") Then
                        txtExtratosFaltando.Text = txtExtratosFaltando.Text & " Falta: " & extrato & ","
                        contadorFalta = contadorFalta + 1
                    End If
                End If

                contItem = 0
                contador = contador + 1
                extrato = encontrarNumeroExtrato(contador)
                achou = ""


            End If
            If (existe = "sim") Then
                contadorl = contadorl + 1
            End If
        Loop Until contadorl = QtdItems
        txtExtratosFaltando.Text = txtExtratosFaltando.Text & vbNewLine & " FINAL: " & extrato - 1 & ". "
        lblQtdFaltaXmlSql.Text = contadorFalta
    End Sub

    ''' <summary>
    ''' Left-pads a number to six digits. The checks run in order on the updated value, so after one
    ''' pad the length is 6 and the later checks do not apply. For example, 7 gives "000007" and 123
    ''' gives "000123"; a value of six or more characters is returned unchanged.
    ''' </summary>
    Private Function encontrarNumeroExtrato(ByVal Numero_Busca_Extrato)
        Dim extrato1 As String = Numero_Busca_Extrato
        If extrato1.Trim.Length = 1 Then
            extrato1 = "00000" & extrato1
        End If
        If extrato1.Trim.Length = 2 Then
            extrato1 = "0000" & extrato1
        End If
        If extrato1.Trim.Length = 3 Then
            extrato1 = "000" & extrato1
        End If
        If extrato1.Trim.Length = 4 Then
            extrato1 = "00" & extrato1
        End If
        If extrato1.Trim.Length = 5 Then
            extrato1 = "0" & extrato1
        End If
        Return extrato1
    End Function
    ''' <summary>
    ''' Returns the index of the first row in which the item text or any subitem equals the trimmed
    ''' search text, or -1 when no row matches. SubItems(0) is the item text itself, so that value
    ''' is compared twice, which does not change the result.
    ''' </summary>
    Private Function Consultar_ListView(ByVal LV As ListView, ByVal TextToFind As String) As Integer

        ' searches all subitems of all items
        Dim i, j As Integer
        For i = 0 To LV.Items.Count - 1

            ' check text of items themselves
            If Trim(LV.Items(i).Text) = Trim(TextToFind) Then
                Return i
            End If

            ' check text of subitems
            For j = 0 To LV.Items.Item(i).SubItems.Count - 1

                If Trim(LV.Items.Item(i).SubItems(j).Text) = Trim(TextToFind) Then
                    Return i
                End If

            Next

        Next

        Return -1

    End Function


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        ' Runs the check again over the rows already listed, without a new query. Rows coloured
        ' blue by an earlier run stay blue.
        Verificar_Sequencia_Xml()
        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub

    Private Sub TabPage3_Click(sender As Object, e As EventArgs) Handles TabPage3.Click

    End Sub

    Private Sub btnSalvarEmBD_Click(sender As Object, e As EventArgs) Handles btnSalvarEmBD.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Botao_SalvarXmlBancoDados()
        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub
    Public Sub Botao_SalvarXmlBancoDados()

        ' Each row is imported as its own call, sales before cancellations. Importar_Xml receives
        ' only element 0, the XML.
        If lstSepararVenda.Items.Count > 0 Then

            Dim contador2 As Short = 0
            ' A bound of 6 gives seven slots, 0 to 6, one for each column created by
            ' Criar_Lista_Xml_Venda.
            Dim conteudoxml(6) As String

            For x As Integer = 0 To lstSepararVenda.Items.Count - 1

                contador2 = 0

                Do
                    conteudoxml(contador2) = lstSepararVenda.Items(x).SubItems(contador2).Text
                    contador2 = contador2 + 1
                Loop Until contador2 > 6

                Importar_Xml_ParaSistema.Importar_Xml(conteudoxml(0))

            Next
        End If

        If LstSeparadoCancelados.Items.Count > 0 Then

            Dim contador2 As Short = 0
            Dim conteudoxml(6) As String

            For x As Integer = 0 To LstSeparadoCancelados.Items.Count - 1

                contador2 = 0

                Do
                    conteudoxml(contador2) = LstSeparadoCancelados.Items(x).SubItems(contador2).Text
                    contador2 = contador2 + 1
                Loop Until contador2 > 6

                Importar_Xml_ParaSistema.Importar_Xml(conteudoxml(0))

            Next

        End If

    End Sub

    Private Sub btnBuscarDataXml_Click(sender As Object, e As EventArgs) Handles btnBuscarDataXml.Click
        Tipo_PesquisaDataXML()
    End Sub
    ''' <summary>
    ''' Fills lstDataAtualizada with sales and then cancellations for the correction range. No
    ''' sequence check runs, and the total labels are not reset here.
    ''' </summary>
    Public Sub Tipo_PesquisaDataXML()
        Iniciar_Lista_Data_Xml()


        pesquisarDataXmlBancoDados()
        PesquisarDataXmlCanceladoBancoDados()
    End Sub
    ''' <summary>
    ''' Same query and row layout as the cancellation search for lstXmlBD, but it reads the
    ''' dtpCorrecao pickers and appends to lstDataAtualizada after any rows already there.
    ''' </summary>
    Public Function PesquisarDataXmlCanceladoBancoDados()
        Dim inicio As Date = dtpCorrecaoInicio.Text
        Dim fim As Date = dtpCorrecaoFim.Text

        Dim inicio2 = inicio.ToString("yyyy-MM-dd")
        Dim fim2 = fim.ToString("yyyy-MM-dd")
        Dim comando As String = ""


        ' The bounds are inclusive, as in the listing query, but there is no NOLOCK hint.
        comando = "select valorCupom, XmlRetorno,Situacao, DataConfirmacao, NumeroExtrato, ChaveConsulta 
        from tblCancelamentoSatXml where DataHoraAtualizacao >= @inicio and
        DataHoraAtualizacao <= @fim
        order by numeroextrato"

        Dim con As SqlConnection = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        Dim cmd As SqlCommand = New SqlCommand(comando)
        cmd.Parameters.AddWithValue("@inicio", inicio2 & " 00:00:00.000")
        cmd.Parameters.AddWithValue("@fim", fim2 & " 23:59:59.997")
        cmd.Connection = con
        Dim ds As DataSet = New DataSet
        Dim da As SqlDataAdapter = New SqlDataAdapter

        Try
            con.Open()

            da.SelectCommand = cmd
            da.Fill(ds, "tblCancelamentoSatXml")
            con.Close()

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função PesquisarDataXlmCanceladoBancoDados: " & ex.ToString & "", "FormDetalhesXML")
            Return False
        Finally
            con.Dispose()
        End Try


        ' Indexes the row just added to lstDataAtualizada, counting from the rows the sales search
        ' added before.
        Dim contador As Integer = 0

        Dim item As New System.Windows.Forms.ListViewItem
        For Each item In Me.lstDataAtualizada.Items
            contador = contador + 1
        Next


        Dim valorTotal As Double = Me.lblVlrCancelamento.Text

        Dim qtdCancelado As Integer = 0
        For x As Integer = 0 To ds.Tables("tblCancelamentoSatXml").Rows.Count - 1

            Dim itemlstXmlBD As New System.Windows.Forms.ListViewItem
            Dim XmlRetorno As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("XmlRetorno")
            lstDataAtualizada.Items.Add(XmlRetorno)

            Dim ChaveConsulta As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("ChaveConsulta")
            lstDataAtualizada.Items(contador).SubItems.Add(ChaveConsulta)

            Dim NumeroExtrato As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("NumeroExtrato")
            lstDataAtualizada.Items(contador).SubItems.Add(NumeroExtrato)

            Dim DataConfirmacao As String = ds.Tables("tblCancelamentoSatXml").Rows(x)("DataConfirmacao")
            lstDataAtualizada.Items(contador).SubItems.Add(DataConfirmacao)

            Dim var_XmlRetorno As XElement = XElement.Parse(XmlRetorno)
            Dim doc = var_XmlRetorno.ToString
            Dim nav As XPath.XPathNavigator = var_XmlRetorno.CreateNavigator()

            Dim iterator As XPath.XPathNodeIterator
            Dim nodo As XPath.XPathNavigator
            nodo = nav.SelectSingleNode("/CFe/infCFe")


            Dim nodoVCFe As XPath.XPathNavigator
            nodoVCFe = nav.SelectSingleNode("//vCFe")
            Dim valorCFe As Double = Replace(nodoVCFe.ToString(), ".", ",")
            lstDataAtualizada.Items(contador).SubItems.Add(valorCFe.ToString("N2"))
            valorTotal = valorTotal + valorCFe
            qtdCancelado = qtdCancelado + 1

            contador = contador + 1

        Next
        Return False
    End Function
    ''' <summary>
    ''' Each search adds exactly five subitems per row. The loop copies indices 0 to 4 and passes
    ''' only the XML in index 0 on for classification.
    ''' </summary>
    Public Sub Botao_SalvarDataXmlBancoDados()
        If lstDataAtualizada.Items.Count > 0 Then

            Dim contador2 As Short = 0
            Dim conteudoxml(5) As String

            For x As Integer = 0 To lstDataAtualizada.Items.Count - 1

                contador2 = 0

                Do
                    conteudoxml(contador2) = lstDataAtualizada.Items(x).SubItems(contador2).Text
                    contador2 = contador2 + 1
                Loop Until contador2 > 4
                SepararVendacancelamento(conteudoxml(0))

            Next

        End If

    End Sub
    Private Sub SepararVendacancelamento(ByVal RetornoSat)

        ' Sales are tested first, so XML counted as a sale is never treated as a cancellation.
        ' When both counts are 0, the row is skipped.
        If SepararLoteXmlSat.ContarVenda(RetornoSat) > 0 Then
            Salvar_Data_XML_BancoDados(RetornoSat)

        ElseIf SepararLoteXmlSat.ContarCancelamento(RetornoSat) > 0 Then
            Salvar_Data_Cancelamento_XML(RetornoSat)

        End If

    End Sub
    ''' <summary>
    ''' Sets the stored confirmation date of one sale to the emission date in its own XML, then
    ''' returns True. A missing dEmi, hEmi or nCFe, or XML that does not parse, throws before the
    ''' Try and propagates to the caller.
    ''' </summary>
    Public Function Salvar_Data_XML_BancoDados(ByVal RetornoSat)
        Dim list As New ArrayList
        Dim nCFe As String = ""

        Dim var_LoteXmlVenda As XElement = XElement.Parse(RetornoSat)
        Dim doc = var_LoteXmlVenda.ToString
        Dim nav As XPath.XPathNavigator = var_LoteXmlVenda.CreateNavigator()

        Dim iterator As XPath.XPathNodeIterator
        Dim nodo As XPath.XPathNavigator
        nodo = nav.SelectSingleNode("/CFe/infCFe")


        Dim nododEmi As XPath.XPathNavigator
        nododEmi = nav.SelectSingleNode("//dEmi")
        Dim dataEmi = nododEmi.ToString
        ' Expects dEmi as digits with no separators: the first four characters are the year, the
        ' next two the month and the rest the day. For example, AAAAMMDD becomes "AAAA-MM-DD", and
        ' text shorter than six characters makes Substring throw.
        Dim ano As String = dataEmi.Substring(0, 4)
        Dim mes As String = dataEmi.Remove(0, 4).Substring(0, 2)
        Dim dia As String = dataEmi.Remove(0, 6)
        Dim DataAtual As String = ano & "-" & mes & "-" & dia
        Dim DataAtual1 As String = dia & "/" & mes & "/" & ano

        Dim nodohEmi As XPath.XPathNavigator
        nodohEmi = nav.SelectSingleNode("//hEmi")
        Dim horaEMi = nodohEmi.ToString
        ' Expects hEmi as six digits, for example "143005", which becomes "14:30:05".
        Dim hora As String = horaEMi.Substring(0, 2)
        Dim minuto As String = horaEMi.Remove(0, 2).Substring(0, 2)
        Dim segundo As String = horaEMi.Remove(0, 4)
        Dim horaAtual As String = hora & ":" & minuto & ":" & segundo


        Dim nodonCFe As XPath.XPathNavigator
        nodonCFe = nav.SelectSingleNode("//nCFe")
        nCFe = nodonCFe.ToString

        Dim _DataAtual As String = DataAtual & " " & horaAtual

        ' The WHERE clause skips rows that already hold this date, so running the correction again
        ' changes nothing. Every row carrying the same NumeroExtrato is updated.
        strCmdSalvar_xmlRetorn = "update tblRetornoSatXml set DataConfirmacao = @DataConfirmacao, DataHoraAtualizacao = @DataHoraAtualizacao 
       where DataConfirmacao <> @DataConfirmacao and NumeroExtrato = @NumeroExtrato"
        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        ' DataConfirmacao gets the date alone, while DataHoraAtualizacao gets the date and time.
        ' The searches filter on DataHoraAtualizacao, so afterwards the row falls in the range of
        ' its emission day.
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", DataAtual)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", _DataAtual)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", nCFe)
        Try
            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Corrigir data Cupom xml.", "Salvar_Data_XML_BancoDados")
            ' After the failure is logged, Form1.pararApp runs before False is returned.
            Form1.pararApp()
            Return False

        Finally
            'Closing connection
            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Same correction as Salvar_Data_XML_BancoDados, applied to tblCancelamentoSatXml. dEmi, hEmi
    ''' and nCFe are the first occurrences found anywhere in the cancellation XML.
    ''' </summary>
    Public Function Salvar_Data_Cancelamento_XML(ByVal RetornoSat)
        Dim DataAtual As String = Now.ToString("yyyy-MM-dd")
        Dim novocontador As String = 0
        Dim list As New ArrayList
        Dim nCFe As String = ""


        Dim var_LoteXmlVenda As XElement = XElement.Parse(RetornoSat)
        Dim doc = var_LoteXmlVenda.ToString
        Dim nav As XPath.XPathNavigator = var_LoteXmlVenda.CreateNavigator()

        Dim iterator As XPath.XPathNodeIterator
        Dim nodo As XPath.XPathNavigator
        nodo = nav.SelectSingleNode("/CFeCanc/infCFe")


        Dim nododEmi As XPath.XPathNavigator
        nododEmi = nav.SelectSingleNode("//dEmi")
        Dim dataEmi = nododEmi.ToString
        Dim ano As String = dataEmi.Substring(0, 4)
        Dim mes As String = dataEmi.Remove(0, 4).Substring(0, 2)
        Dim dia As String = dataEmi.Remove(0, 6)
        Dim DataAtual1 As String = ano & "-" & mes & "-" & dia
        Dim DataAtual2 As String = dia & "/" & mes & "/" & ano

        Dim nodohEmi As XPath.XPathNavigator
        nodohEmi = nav.SelectSingleNode("//hEmi")
        Dim horaEMi = nodohEmi.ToString
        Dim hora As String = horaEMi.Substring(0, 2)
        Dim minuto As String = horaEMi.Remove(0, 2).Substring(0, 2)
        Dim segundo As String = horaEMi.Remove(0, 4)
        Dim horaAtual As String = hora & ":" & minuto & ":" & segundo


        Dim nodonCFe As XPath.XPathNavigator
        nodonCFe = nav.SelectSingleNode("//nCFe")
        nCFe = nodonCFe.ToString

        ' Combines the emission date and time. DataAtual1 alone becomes DataConfirmacao, as in the
        ' sales correction.
        Dim _DataAtual As String = DataAtual1 & " " & horaAtual

        strCmdSalvar_xmlRetorn = "update tblCancelamentoSatXml set DataConfirmacao = @DataConfirmacao, DataHoraAtualizacao = @DataHoraAtualizacao 
        where DataConfirmacao <> @DataConfirmacao and NumeroExtrato = @NumeroExtrato"
        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", DataAtual1)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", _DataAtual)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", nCFe)
        Try
            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Ler_Lote_XML.", "FormXMLSatPendente")
            Form1.pararApp()
            Return False
        Finally
            'Closing connection
            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Same as pesquisarXmlBancoDados but for the correction range, appending to lstDataAtualizada,
    ''' and without the VerificarSatEmitidoENaoSalvo call before the query.
    ''' </summary>
    Public Function pesquisarDataXmlBancoDados()

        Dim inicio As Date = dtpCorrecaoInicio.Text
        Dim fim As Date = dtpCorrecaoFim.Text

        Dim inicio2 = inicio.ToString("yyyy-MM-dd")
        Dim fim2 = fim.ToString("yyyy-MM-dd")
        Dim comando As String = ""
        comando = "select valorCupom,XmlRetorno, DataConfirmacao, NumeroExtrato, ChaveConsulta 
            From tblRetornoSatXml  (NOLOCK) where DataHoraAtualizacao >= @inicio and
            DataHoraAtualizacao < = @fim and Situacao in ('Confirmada','Enviado')
            order by NumeroExtrato"

        Dim con As SqlConnection = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        Dim cmd As SqlCommand = New SqlCommand(comando)
        cmd.Parameters.AddWithValue("@inicio", inicio2 & " 00:00:00.000")
        cmd.Parameters.AddWithValue("@fim", fim2 & " 23:59:59.997")
        cmd.Connection = con
        Dim ds As DataSet = New DataSet
        Dim da As SqlDataAdapter = New SqlDataAdapter

        Try
            con.Open()

            da.SelectCommand = cmd
            da.Fill(ds, "tblRetornoSatXml")
            con.Close()

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função pesquisarDataXlmBancoDados: " & ex.ToString & "", "FormDetalhesXML")
            Return False
        Finally
            con.Dispose()
        End Try


        ' Starts at 0 when Tipo_PesquisaDataXML has just cleared the list, so the sales rows come
        ' before the cancellation rows.
        Dim contador As Integer = 0

        Dim item As New System.Windows.Forms.ListViewItem
        For Each item In Me.lstDataAtualizada.Items
            contador = contador + 1
        Next


        Dim valorTotal As Double = Me.lblVlrVenda.Text

        Dim qtdVenda As Integer = 0
        For x As Integer = 0 To ds.Tables("tblRetornoSatXml").Rows.Count - 1

            Dim itemlstXmlBD As New System.Windows.Forms.ListViewItem

            Dim XmlRetorno As String = ds.Tables("tblRetornoSatXml").Rows(x)("XmlRetorno")
            lstDataAtualizada.Items.Add(XmlRetorno)

            Dim ChaveConsulta As String = ds.Tables("tblRetornoSatXml").Rows(x)("ChaveConsulta")
            lstDataAtualizada.Items(contador).SubItems.Add(ChaveConsulta)

            Dim NumeroExtrato As String = ds.Tables("tblRetornoSatXml").Rows(x)("NumeroExtrato")
            lstDataAtualizada.Items(contador).SubItems.Add(NumeroExtrato)



            Dim DataConfirmacao As String = ds.Tables("tblRetornoSatXml").Rows(x)("DataConfirmacao")
            lstDataAtualizada.Items(contador).SubItems.Add(DataConfirmacao)

            Dim var_XmlRetorno As XElement = XElement.Parse(XmlRetorno)
            Dim doc = var_XmlRetorno.ToString
            Dim nav As XPath.XPathNavigator = var_XmlRetorno.CreateNavigator()

            Dim iterator As XPath.XPathNodeIterator
            Dim nodo As XPath.XPathNavigator
            nodo = nav.SelectSingleNode("/CFe/infCFe")


            Dim nodoVCFe As XPath.XPathNavigator
            nodoVCFe = nav.SelectSingleNode("//vCFe")
            Dim valorCFe As Double = Replace(nodoVCFe.ToString(), ".", ",")
            lstDataAtualizada.Items(contador).SubItems.Add(valorCFe.ToString("N2"))
            valorTotal = valorTotal + valorCFe
            qtdVenda = qtdVenda + 1

            contador = contador + 1

        Next

        Return False


    End Function
    ''' <summary>
    ''' Recreates the five columns that the two correction searches fill, in the order the save step
    ''' reads them. Unlike Iniciar_Lista_XmlBancoDados, it leaves the total labels alone.
    ''' </summary>
    Public Sub Iniciar_Lista_Data_Xml()

        '''''INICIO lista_XML BANCO DE DADOS''''
        lstDataAtualizada.Clear()
        lstDataAtualizada.Items.Clear()

        lstDataAtualizada.View = View.Details
        lstDataAtualizada.Columns.Add("Xml Sat", 200, HorizontalAlignment.Left)
        lstDataAtualizada.Columns.Add("Chave de Acesso ", 200, HorizontalAlignment.Left)
        lstDataAtualizada.Columns.Add("Nº Documento", 80, HorizontalAlignment.Center)
        lstDataAtualizada.Columns.Add("Data de Emissão", 180, HorizontalAlignment.Center)
        lstDataAtualizada.Columns.Add("Valor", 120, HorizontalAlignment.Right)
        lstDataAtualizada.CheckBoxes = False
        lstDataAtualizada.FullRowSelect = False

        ''''''FIM lista_XML BANCO DE DADOS
    End Sub
    Private Sub btnCorrecaoDataXML_Click(sender As Object, e As EventArgs) Handles btnCorrecaoDataXML.Click
        ' Corrects only the rows currently listed. With an empty list nothing happens, so a search
        ' must run first.
        Botao_SalvarDataXmlBancoDados()
    End Sub

    Private Sub ToolStripContainer1_LeftToolStripPanel_Click(sender As Object, e As EventArgs) Handles ToolStripContainer1.LeftToolStripPanel.Click

    End Sub
End Class
End Namespace
