' Exports SAT fiscal XML records from a SQL Server database into a folder and packs them into a
' ZIP, either step by step from the form's buttons or in one pass through
' gerarArquivoSatAutomatico. The date range comes from dtpInicio/dtpFim, or from
' dataInicioAlter/dataFimAlter when dtpInicio has no text, and inicioFimMes and
' inicioFimMesAnterior fill whichever pair is in use. ReimprimirXmlRetorno queries
' tblRetornoSatXml, and for "Todas" also calls Salvar_Xml_Cancelamento for tblCancelamentoSatXml.
' It writes one file per row, named by ChaveConsulta, then rebuilds the arquivos list from the
' folder. ProcessarCompactacaoZip hands that list to ZipZap.CriarArquivoZip, so the export has to
' run before the ZIP step for the package to match the folder.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.ServiceProcess
Imports Ionic.Zip
Imports System.Xml
Imports Ionic.Zlib.ZlibConstants
Imports Ionic
Imports System.IO


Namespace CydeNia
Public Class FormArquivoXmlSatFiscal
    ''' <summary>
    ''' Built from application settings when the form is created; the query methods build their own
    ''' local connection string from the same settings rather than using this field.
    ''' </summary>
    Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " &
            My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""

    Dim con As New SqlConnection(strCon)
    Dim logado As Boolean
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim strCmdSalvar As String
    Dim resultado As MsgBoxResult
    ''' <summary>
    ''' Range used instead of the pickers whenever dtpInicio has no text; written by inicioFimMes
    ''' and inicioFimMesAnterior, read by both query methods.
    ''' </summary>
    Public dataInicioAlter As String
    Public dataFimAlter As String
    ''' <summary>
    ''' Everything added here is packed into the ZIP. An export's folder listing replaces it.
    ''' </summary>
    Dim arquivos As New List(Of String)
    ''' <summary>
    ''' Count of XML files written in one export, shared by ReimprimirXmlRetorno and
    ''' Salvar_Xml_Cancelamento; ReimprimirXmlRetorno sets it back to zero once it reports the
    ''' count, and again after its outer catch.
    ''' </summary>
    Dim contarArquivos As Integer = 0
    ''' <summary>
    ''' Ends with a backslash so folder names such as LOGS can be appended directly.
    ''' </summary>
    Public strDiretorioArmazenamento As String = System.Windows.Forms.Application.StartupPath & "\"

    Dim contadordata As Integer

    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Stores the chosen folder in txtPastaSalvar, the folder every export writes to and lists; a
    ''' cancelled dialog keeps the previous value.
    ''' </summary>
    Sub ChooseFolder()
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK _
        Then
            txtPastaSalvar.Text = FolderBrowserDialog1.SelectedPath
            btnGerarXML.Focus()
        End If
    End Sub
    Private Sub btnPasta_Click(sender As Object, e As EventArgs) Handles btnPasta.Click
        ChooseFolder()
    End Sub
    ''' <summary>
    ''' Only checks that an output folder was entered; on an empty value it moves focus to the
    ''' folder button and returns False, so btnGerarXML_Click skips the export.
    ''' </summary>
    Private Function obrigatoriedadeGerarXML()
        Try
            If txtPastaSalvar.Text = "" Then
                btnPasta.Focus()
                Return False
            End If
        Catch ex As Exception

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Runs only the export, not the ZIP step; clearing the output box first keeps the report from
    ''' piling onto the last run's text.
    ''' </summary>
    Private Sub btnGerarXML_Click(sender As Object, e As EventArgs) Handles btnGerarXML.Click
        txtTelaImpressao.Text = ""
        If obrigatoriedadeGerarXML() Then
            ReimprimirXmlRetorno()
        End If
    End Sub
    ''' <summary>
    ''' Returns the last day of the month that contains paramDataX, with the same steps as
    ''' Func_Ultimo_Dia_Mes: take day 1 of that month, add one month, subtract one day. For any day
    ''' in February of a leap year: 1 February, then 1 March, then 29 February.
    ''' </summary>
    Function Func_Ultimo_Dia_MesAnterior(ByVal paramDataX As DateTime) As DateTime


        ' Retorna o Último Dia do MÊS
        Dim dData As DateTime
        dData = DateAdd("m", 1, DateSerial(Year(paramDataX), Month(paramDataX), 1))
        dData = DateAdd("d", -1, dData)

        Return dData

    End Function
    ''' <summary>
    ''' Moves the range back one month from the current start and sets the matching folder and ZIP
    ''' name. For a start anywhere in March, AddMonths(-1) falls in February. The start becomes 1
    ''' February, the end the last day of February, the folder ...\Mes_2_de_ plus the year, and the
    ''' ZIP Mes_2_de_ plus the year and .zip. A January start moves to December of the year before,
    ''' since month and year are both read from the shifted date. Errors are swallowed and True is
    ''' always returned.
    ''' </summary>
    Function inicioFimMesAnterior() 'inicioFimMesAnterior

        Try
            If dtpInicio.Text = "" Then
                Dim dataInicial, dataAtual As Date
                Dim dataInicioConvert, dataInicio, dataConta As Date
                Dim dataFimConvert, dataFim As Date

                ' With no picker text the start comes from dataInicioAlter, so inicioFimMes must
                ' have filled it first; the results go back into dataInicioAlter and dataFimAlter,
                ' not into the pickers.
                dataInicioConvert = dataInicioAlter
                dataInicial = dataInicioAlter


                Dim dataMesAnterior As String = dataInicioConvert.AddMonths(-1)
                ' The first-of-month string is turned back into a Date by implicit conversion,
                ' which reads it in the current culture's date format.
                dataInicio = "01" & "/" & Month(dataMesAnterior) & "/" & Year(dataMesAnterior)

                dataFim = Func_Ultimo_Dia_MesAnterior(dataInicio)

                dataInicioAlter = dataInicio
                dataFimAlter = dataFim
                txtPastaSalvar.Text = "C:\Taltedex_\XMLSatVendas\Mes_" & Month(dataMesAnterior) & "_de_" & Year(dataMesAnterior)
                txtNomeArquivoZIP.Text = "Mes_" & Month(dataMesAnterior) & "_de_" & Year(dataMesAnterior) & ".zip"


            Else
                Dim dataInicial, dataAtual As Date
                Dim dataInicioConvert, dataInicio, dataConta As Date
                Dim dataFimConvert, dataFim As Date

                ' With picker text the start is read from dtpInicio and the new range is written
                ' back into dtpInicio and dtpFim, so each further call steps back one more month.
                dataInicioConvert = dtpInicio.Text
                dataInicial = dtpInicio.Text

                Dim dataMesAnterior As String = dataInicioConvert.AddMonths(-1)

                dataInicio = "01" & "/" & Month(dataMesAnterior) & "/" & Year(dataMesAnterior)

                dataFim = Func_Ultimo_Dia_MesAnterior(dataInicio)

                dtpInicio.Text = dataInicio
                dtpFim.Text = dataFim
                txtPastaSalvar.Text = "C:\Taltedex_\XMLSatVendas\Mes_" & Month(dataMesAnterior) & "_de_" & Year(dataMesAnterior)
                txtNomeArquivoZIP.Text = "Mes_" & Month(dataMesAnterior) & "_de_" & Year(dataMesAnterior) & ".zip"
            End If
        Catch ex As Exception

        End Try


        Return True
    End Function
    ''' <summary>
    ''' Returns the last day of the month containing paramDataX: day 1 of the month, plus one month,
    ''' minus one day.
    ''' </summary>
    Function Func_Ultimo_Dia_Mes(ByVal paramDataX As DateTime) As DateTime
        ' Retorna o Último Dia do MÊS
        Dim dData As DateTime
        dData = DateAdd("m", 1, DateSerial(Year(paramDataX), Month(paramDataX), 1))
        dData = DateAdd("d", -1, dData)

        Return dData

    End Function
    ''' <summary>
    ''' Widens the range to the whole month of the start date without shifting it. With no picker
    ''' text the month is today's and the result goes to dataInicioAlter/dataFimAlter; otherwise it
    ''' is the month of dtpInicio and the result goes to the pickers. Any exception is swallowed and
    ''' True is returned either way.
    ''' </summary>
    Function inicioFimMes() 'inicioFimMes

        Try
            If dtpInicio.Text = "" Then
                Dim dataInicial, dataAtual As Date
                Dim dataInicioConvert, dataInicio, dataConta As Date
                Dim dataFimConvert, dataFim As Date


                ' Today is formatted as dd/MM/yyyy and converted back to Date with the current
                ' culture, so the month read from it relies on that culture reading this pattern.
                Dim dataHoje As String = Now.ToString("dd/MM/yyyy")
                dataInicioConvert = dataHoje
                dataInicial = dataHoje

                Dim dataMesAnterior As String = dataInicioConvert.AddMonths(-1)
                dataInicio = "01" & "/" & Month(dataInicioConvert) & "/" & Year(dataInicioConvert)
                Month(dataMesAnterior)
                ' The end is computed from the original date, not from the first-of-month value;
                ' both lie in the same month, so the last day is the same.
                dataFim = Func_Ultimo_Dia_Mes(dataInicial)
                dataInicioAlter = dataInicio
                dataFimAlter = dataFim
            Else
                Dim dataInicial, dataAtual As Date
                Dim dataInicioConvert, dataInicio, dataConta As Date
                Dim dataFimConvert, dataFim As Date

                dataInicioConvert = dtpInicio.Text
                dataInicial = dtpInicio.Text

                Dim dataMesAnterior As String = dataInicioConvert.AddMonths(-1)

                dataInicio = "01" & "/" & Month(dataInicioConvert) & "/" & Year(dataInicioConvert)
                Month(dataMesAnterior)
                dataFim = Func_Ultimo_Dia_Mes(dataInicial)

                dtpInicio.Text = dataInicio
                dtpFim.Text = dataFim
            End If
        Catch ex As Exception
            Return True
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Core export. Reads the situation filter and the range, then calls
    ''' VerificarSatEmitidoENaoSalvoBanco for that range. It queries tblRetornoSatXml, saves each
    ''' row's XML, adds cancellations for "Todas", then reloads lbArquivos and arquivos from the
    ''' folder. Returns True only when at least one file was written in this run, which is what lets
    ''' gerarArquivoSatAutomatico go on to the ZIP step.
    ''' </summary>
    Private Function ReimprimirXmlRetorno() As Boolean 'ReimprimirXmlRetorno

        Try
            Dim contador As Integer
            Dim situacao As String
            If cbxSituacao.Text = "Todas" Then
                ' For "Todas" the three situations are joined with "','" so that the Split below
                ' breaks them into one value each; any other selection is a single value, and an
                ' empty selection gives one empty value.
                situacao = "Confirmada','Cancelado','Enviado"
            Else
                situacao = cbxSituacao.Text
            End If

            Dim dtInicio As Date
            Dim dtFim As Date
            ' Same fallback as inicioFimMes: with no picker text the range stored in
            ' dataInicioAlter/dataFimAlter is used.
            If dtpInicio.Text = "" Then
                dtInicio = dataInicioAlter
                dtFim = dataFimAlter
            Else
                dtInicio = dtpInicio.Text
                dtFim = dtpFim.Text
            End If

            Dim dtInicioTexto = dtInicio.ToString("yyyy-MM-dd")
            Dim dtFimTexto = dtFim.ToString("yyyy-MM-dd")

            ' This call and Finalizar_espera run before the query; any exception from them is
            ' ignored so the export still goes on.
            Try
                VerificarSatEmitidoENaoSalvo.VerificarSatEmitidoENaoSalvoBanco(dtInicioTexto, dtFimTexto)
                Aguarde_Em_Andamento.Finalizar_espera()
            Catch ex As Exception

            End Try


            Dim strCon = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " &
            My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim con As New SqlConnection(strCon)

            ' Builds one named parameter per situation for the IN list. For "Todas" the split
            ' gives Confirmada, Cancelado and Enviado, so the clause becomes Situacao
            ' in(@situacao0,@situacao1,@situacao2) and each value is bound below by the same
            ' index.
            Dim situacoes As String() = situacao.Split(New String() {"','"}, StringSplitOptions.None)
            Dim parametrosSituacao As New List(Of String)
            For indice As Integer = 0 To situacoes.Length - 1
                parametrosSituacao.Add("@situacao" & indice)
            Next

            Dim Cmd As SqlCommand
            Cmd = New SqlCommand("SELECT XmlRetorno, DataConfirmacao, ChaveConsulta
                FROM tblRetornoSatXml (NOLOCK)  WHERE DataConfirmacao > = @dataInicio And DataConfirmacao < = @dataFim
                and Situacao in(" & String.Join(",", parametrosSituacao) & ")")
            Cmd.Parameters.AddWithValue("@dataInicio", dtInicioTexto)
            ' Appending 23:59:59 to the end date makes rows confirmed during the end day fall
            ' inside the range.
            Cmd.Parameters.AddWithValue("@dataFim", dtFimTexto & " 23:59:59")
            For indice As Integer = 0 To situacoes.Length - 1
                Cmd.Parameters.AddWithValue(parametrosSituacao(indice), situacoes(indice))
            Next
            Cmd.Connection = con

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter

            Dim XmlRetorno As String
            Dim dataConfirmacao As String
            Dim chaveConsulta As String
            Dim data As String
            ' A failed fill is logged here and not rethrown; the table is then missing from ds, so
            ' the loop below throws and the outer catch returns False.
            Try
                con.Open()
                da.SelectCommand = Cmd
                da.Fill(ds, "tblRetornoSatXml")
                con.Close()
            Catch ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função ReimprimirXmlRetorno: " & ex.ToString & "", "FormArquivoXmlSatFiscal")
            Finally
                con.Dispose()
            End Try


            ' One file per row, named by ChaveConsulta in the chosen folder; a row whose key
            ' matches an existing file overwrites it. A failed parse or save ends the whole export
            ' through the outer catch.
            For contador = 0 To ds.Tables("tblRetornoSatXml").Rows.Count - 1
                XmlRetorno = ds.Tables("tblRetornoSatXml").Rows(contador).Item("XmlRetorno")
                dataConfirmacao = ds.Tables("tblRetornoSatXml").Rows(contador).Item("DataConfirmacao")
                chaveConsulta = ds.Tables("tblRetornoSatXml").Rows(contador).Item("ChaveConsulta")

                Dim elementoXml As XElement
                elementoXml = XElement.Parse(XmlRetorno)
                Dim fileName As String = txtPastaSalvar.Text & "\" & chaveConsulta & ".xml"


                elementoXml.Save(fileName)
                contarArquivos += 1

            Next

            ' Cancellations are added only for "Todas"; their files go into the same folder and
            ' add to contarArquivos before the count is reported.
            If cbxSituacao.Text = "Todas" Then
                Salvar_Xml_Cancelamento()

            End If

            txtTelaImpressao.Text = "Busca realizada com sucesso!!! " & vbNewLine & vbNewLine & "Quantidades de arquivos encontrados" & vbNewLine & "e salvos= " & contarArquivos & " "

            ' This lists every XML file in the folder, not only those saved now. The listing
            ' replaces what lbArquivos and arquivos held, so a later run packs only its own folder.
            lbArquivos.Items.Clear()
            arquivos.Clear()
            ' GetFiles picks only *.xml, so the ZIP written later into this folder is not listed.
            ' An error on an entry returns False at once, before contarArquivos is reset.
            Dim dirs() As String = Directory.GetFiles(txtPastaSalvar.Text, "*.xml")

            For Each dir As String In dirs
                Dim namedir As String = dir
                Try
                    lbArquivos.Items.Add(dir)
                    arquivos.Add(dir)
                Catch ex As System.Security.SecurityException
                    Consultar_Status_Sat.Ultima_Falha_Sat("Erro de segurança Contate o administrador de segurança da rede." & vbLf & vbLf & "Mensagem : " & ex.Message & vbLf & vbLf & "Detalhes (enviar ao suporte):" & vbLf & vbLf &
                        ex.StackTrace & "", "FormArquivoXmlSatFiscal")
                    Return False
                Catch ex As Exception
                    Consultar_Status_Sat.Ultima_Falha_Sat("Você pode não ter permissão para ler o arquivo , ou  ele pode estar corrompido." & vbLf & vbLf & "Erro reportado : " & ex.Message & "", "FormArquivoXmlSatFiscal")
                    Return False
                End Try
            Next

            ' The result depends on the counter, not on the listing: files left in the folder by
            ' earlier runs are listed but do not make this return True.
            If contarArquivos > 0 Then
                txtTelaImpressao.Text = txtTelaImpressao.Text & vbNewLine & vbNewLine & "Vá ate a pasta" & vbNewLine & txtPastaSalvar.Text & vbNewLine & "e Selecione todos arquivos XML gerados e " & vbNewLine & "adicione para o arquivo '.rar'."

                contarArquivos = 0
                Return True
            Else
                txtTelaImpressao.Text = txtTelaImpressao.Text & vbNewLine & vbNewLine & "Não foi encontrado nenhum arquivo" & vbNewLine & "Nesse periodo."
                contarArquivos = 0
                Return False
            End If
        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função ReimprimirXmlRetorno: " & ex.Message & "", "FormArquivoXmlSatFiscal")
        End Try
        ' Reached only after the outer catch; resetting here keeps a partial count out of the next
        ' run.
        contarArquivos = 0
        Return False

    End Function
    ''' <summary>
    ''' Exports cancellation XML for the same date range into the same folder. A failed query or
    ''' file is passed on to the caller, which logs it and fails the export.
    ''' </summary>
    Sub Salvar_Xml_Cancelamento()

        Try
            Dim contador As Integer
            Dim dtInicio As Date
            Dim dtFim As Date
            ' Same range rule as ReimprimirXmlRetorno, so both queries cover the same days.
            If dtpInicio.Text = "" Then
                dtInicio = dataInicioAlter
                dtFim = dataFimAlter
            Else
                dtInicio = dtpInicio.Text
                dtFim = dtpFim.Text
            End If

            Dim dtInicioTexto = dtInicio.ToString("yyyy-MM-dd")
            Dim dtFimTexto = dtFim.ToString("yyyy-MM-dd")

            Dim strCon = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " &
            My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim con As New SqlConnection(strCon)

            Dim Cmd As SqlCommand
            ' Reads only rows with Situacao 'Cancelada', whatever is selected in cbxSituacao.
            Cmd = New SqlCommand("SELECT XmlRetorno, DataConfirmacao, ChaveConsulta
                FROM tblCancelamentoSatXml (NOLOCK)  WHERE DataConfirmacao > = @dataInicio And DataConfirmacao < = @dataFim
                and Situacao in('Cancelada')")
            Cmd.Parameters.AddWithValue("@dataInicio", dtInicioTexto)
            Cmd.Parameters.AddWithValue("@dataFim", dtFimTexto & " 23:59:59")
            Cmd.Connection = con

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter

            Dim XmlRetorno As String
            Dim dataConfirmacao As String
            Dim chaveConsulta As String
            Dim data As String

            Try
                con.Open()
                da.SelectCommand = Cmd
                da.Fill(ds, "tblCancelamentoSatXml")
                con.Close()

            Catch ex As Exception
                Throw
            Finally
                con.Dispose()
            End Try

            ' Files are named by ChaveConsulta like the sales files, so a cancellation whose key
            ' equals one written just before replaces that file, while the counter still rises for
            ' both.
            For contador = 0 To ds.Tables("tblCancelamentoSatXml").Rows.Count - 1

                XmlRetorno = ds.Tables("tblCancelamentoSatXml").Rows(contador).Item("XmlRetorno")
                dataConfirmacao = ds.Tables("tblCancelamentoSatXml").Rows(contador).Item("DataConfirmacao")
                chaveConsulta = ds.Tables("tblCancelamentoSatXml").Rows(contador).Item("ChaveConsulta")

                Dim elementoXml As XElement

                elementoXml = XElement.Parse(XmlRetorno)

                Dim fileName As String = txtPastaSalvar.Text & "\" & chaveConsulta & ".xml"

                elementoXml.Save(fileName)

                contarArquivos += 1
            Next

        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Runs the complete monthly job: sets the range to the month before the start month, empties
    ''' or creates that month's folder, then exports and zips. Returns True only when both
    ''' ReimprimirXmlRetorno and ProcessarCompactacaoZip succeed; any exception is logged with a
    ''' fixed message and gives False.
    ''' </summary>
    Public Function gerarArquivoSatAutomatico() 'gerarArquivoSatAutomatico

        Try
            ' Order matters: inicioFimMes first snaps the start to day 1 of its month, then
            ' inicioFimMesAnterior steps back from there. With a start in March the result is all
            ' of February, and txtPastaSalvar becomes the Mes_2 folder.
            inicioFimMes()
            inicioFimMesAnterior()
            Dim dirPasta As String = "C:\Taltedex_\XMLSatVendas"
            ' pastaMes is read after inicioFimMesAnterior has set txtPastaSalvar; an empty value
            ' skips the whole job and returns False.
            Dim pastaMes = txtPastaSalvar.Text
            If txtPastaSalvar.Text <> "" Then

                If Not IO.Directory.Exists(dirPasta) Then
                    'If the directory does not exist, create/copy the directory
                    IO.Directory.CreateDirectory(dirPasta)
                End If


                If Not IO.Directory.Exists(pastaMes) Then
                    'If the directory does not exist, create/copy the directory
                    IO.Directory.CreateDirectory(pastaMes)
                Else
                    Dim di As New IO.DirectoryInfo(pastaMes)
                    Dim arquivosPasta As IO.FileInfo() = di.GetFiles()
                    Dim arquivoPasta As IO.FileInfo

                    'list the names of all files in the specified directory
                    For Each arquivoPasta In arquivosPasta
                        Console.WriteLine(arquivoPasta.Name)
                        Dim res As TimeSpan = DateTime.Now.Subtract(arquivoPasta.LastWriteTime)
                        Console.WriteLine(res.Days)
                        ' Days is 0 or more for any file last written before now, so files from
                        ' earlier runs are all deleted.
                        If res.Days >= 0 Then 'alterado o >=3 para 0 pois o cliente não tem o raro
                            'Here the files that will be deleted
                            arquivoPasta.Delete()

                        End If

                    Next
                    ' Directory.Delete without the recursive flag needs an empty folder; a
                    ' leftover file or a subfolder makes it throw, which lands in the catch below
                    ' and returns False.
                    System.IO.Directory.Delete(pastaMes)
                    IO.Directory.CreateDirectory(pastaMes)
                End If


                If System.IO.Directory.Exists(pastaMes) = True Then

                    ' Export first, ZIP second: ProcessarCompactacaoZip packs the arquivos list
                    ' that ReimprimirXmlRetorno has just rebuilt from this folder, using the
                    ' situation currently chosen in cbxSituacao.
                    If ReimprimirXmlRetorno() Then
                        If ProcessarCompactacaoZip() Then
                            Return True

                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Ocorreu uma falha ao gerar Arquivi automatvicamente, feche o modulo e tente novamente!", "FormArquivoXmlSatFiscal")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Clears the chosen situation; the options stay. The items in lbArquivos and the paths in
    ''' arquivos are kept.
    ''' </summary>
    Public Function limpar() 'limpar
        txtTelaImpressao.Text = ""
        txtPastaSalvar.Text = ""
        txtNomeArquivoZIP.Text = ""
        lbArquivos.Text = ""
        cbxSituacao.SelectedIndex = -1
        cbxSituacao.Text = ""
        Return True
    End Function
    ''' <summary>
    ''' Sets the pickers, or the stored range when dtpInicio has no text, to the current month.
    ''' </summary>
    Private Sub FormArquivoXmlSatFiscal_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        txtTelaImpressao.Text = ""
        inicioFimMes()

    End Sub
    ''' <summary>
    ''' Ensures LOGS and LOGS_ERRO exist under the startup folder; a failure is logged and True is
    ''' still returned.
    ''' </summary>
    Public Function fncVerificaDiretorios()

        Try
            If Not System.IO.Directory.Exists(strDiretorioArmazenamento & "LOGS") Then
                System.IO.Directory.CreateDirectory(strDiretorioArmazenamento & "LOGS")
            End If
            If Not System.IO.Directory.Exists(strDiretorioArmazenamento & "LOGS_ERRO") Then
                System.IO.Directory.CreateDirectory(strDiretorioArmazenamento & "LOGS_ERRO")
            End If
        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função fncVerificaDiretorios!", "FormArquivoXmlSatFiscal")
        End Try

        Return True
    End Function
    Private Sub dtpInicio_ValueChanged(sender As Object, e As EventArgs) Handles dtpInicio.ValueChanged

    End Sub

    Private Sub dtpInicio_DoubleClick(sender As Object, e As EventArgs) Handles dtpInicio.DoubleClick
        ' Double-click snaps the range to the whole month of the chosen start.
        inicioFimMes()
    End Sub

    Private Sub dtpInicio_KeyDown(sender As Object, e As KeyEventArgs) Handles dtpInicio.KeyDown
        ' Enter snaps the range to the whole month in the same way, then moves focus to the folder
        ' button.
        If e.KeyCode = Keys.Enter Then

            inicioFimMes()
            btnPasta.Focus()

        End If
    End Sub
    Private Sub cbxSituacao_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSituacao.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' IndexOf on an empty string returns -1 for every character, so every typed character is
    ''' marked handled and none reaches the control; the KeyPress handlers below use the same test.
    ''' </summary>
    Private Sub cbxSituacao_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbxSituacao.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

            Return
        End If
    End Sub
    Private Sub dtpInicio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtpInicio.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

            Return
        End If
    End Sub
    Private Sub dtpFim_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpFim.ValueChanged

    End Sub
    Private Sub dtpFim_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtpFim.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

            Return
        End If
    End Sub
    Private Sub txtTelaImpressao_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTelaImpressao.TextChanged

    End Sub
    Private Sub txtTelaImpressao_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTelaImpressao.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

            Return
        End If
    End Sub
    Private Sub txtPastaSalvar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPastaSalvar.TextChanged

    End Sub

    Private Sub txtPastaSalvar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPastaSalvar.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then

            e.Handled = True

            Return
        End If
    End Sub
    Private Sub FormArquivoXmlSatFiscal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

    End Sub

    Private Sub FormArquivoXmlSatFiscal_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' Escape closes and disposes the form, as btnSair does.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Adds the chosen files to both lbArquivos and arquivos without clearing them, so they are
    ''' packed together with whatever the last export listed; picking a file twice adds it twice.
    ''' </summary>
    Private Sub btnSelecionaArquivos_Click(sender As Object, e As EventArgs) Handles btnSelecionaArquivos.Click
        Dim file As String()

        Try
            Dim dlg As New OpenFileDialog()
            dlg.Multiselect = True
            dlg.Title = "Selecionar Arquivo(s)"
            dlg.InitialDirectory = "C:\Dados\"
            dlg.Filter = "Images (*.txt;)|*.txt;|All files (*.*)|*.*"
            dlg.CheckFileExists = True
            dlg.CheckPathExists = True
            ' FilterIndex is 1-based, so 2 opens the dialog on All files.
            dlg.FilterIndex = 2
            dlg.RestoreDirectory = True
            dlg.ReadOnlyChecked = True
            dlg.ShowReadOnly = True

            ' Get the file names from user.
            If dlg.ShowDialog() = DialogResult.OK Then
                ' Get the selected files(s).
                file = dlg.FileNames

                For Each dir As String In file
                    Dim namedir As String = dir
                    Try
                        lbArquivos.Items.Add(dir)
                        arquivos.Add(dir)

                    Catch ex As System.Security.SecurityException
                        Consultar_Status_Sat.Ultima_Falha_Sat("Erro de segurança Contate o administrador de segurança da rede." & vbLf & vbLf & "Mensagem : " & ex.Message & "", "FormArquivoXmlSatFiscal")

                    Catch ex As Exception
                        Consultar_Status_Sat.Ultima_Falha_Sat("Você pode não ter permissão para ler o arquivo , ou  ele pode estar corrompido." & vbLf & vbLf & "Erro reportado : " & ex.Message & "", "FormArquivoXmlSatFiscal")

                    End Try
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Checks the name, then zips every path in arquivos into txtPastaSalvar\txtNomeArquivoZIP.
    ''' Contains is a substring test, so any name with ".zip" anywhere in it passes. Returns boxed
    ''' True or False, which callers test as a Boolean; a ZIP error is logged and gives False.
    ''' </summary>
    Function ProcessarCompactacaoZip() As Object
        Try
            If Not txtNomeArquivoZIP.Text.Contains(".zip") Then
                MessageBox.Show("O nome do arquivo deve possuir a extensão .zip")
                txtNomeArquivoZIP.Focus()
                Return False
            End If
            Try
                Dim nomeArquivoZip As String = txtPastaSalvar.Text & "\" & txtNomeArquivoZIP.Text
                ' Packs every path collected in arquivos: the last export's folder listing and the
                ' files selected after it.
                ZipZap.CriarArquivoZip(arquivos, nomeArquivoZip)
                txtTelaImpressao.Text = txtTelaImpressao.Text & vbNewLine & "Os arquivos selecionados forma compactados " & vbNewLine & " na pasta :" & vbNewLine & " " & nomeArquivoZip & ""
                Return True
            Catch ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Ocorreu um erro ao criar arquivo ZIP " & ex.Message & "", "FormArquivoXmlSatFiscal")
            End Try
        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Erro função ProcessarCompactacaoZip", "FormArquivoXmlSatFiscal")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Zips whatever arquivos holds now, without running an export first.
    ''' </summary>
    Private Sub btnCriarZIP_Click(sender As Object, e As EventArgs) Handles btnCriarZIP.Click
        ProcessarCompactacaoZip()
    End Sub

    ''' <summary>
    ''' Same path as the automatic job, so it empties and refills the month folder before zipping.
    ''' </summary>
    Private Sub btnProcessoCompleto_Click(sender As Object, e As EventArgs) Handles btnProcessoCompleto.Click
        gerarArquivoSatAutomatico()
    End Sub

    Private Sub btnSelecionarAutomatico_Click(sender As Object, e As EventArgs) Handles btnSelecionarAutomatico.Click

        Dim dirs() As String

        ' Reads the folder of the start date's month, named as the export names it.
        Dim pasta As String = "C:\Taltedex_\XMLSatVendas\Mes_" & dtpInicio.Value.Month & "_de_" & dtpInicio.Value.Year
        ' A missing folder leaves both lists unchanged; the lists are not cleared, so clicking
        ' twice adds each file twice.
        If Not Directory.Exists(pasta) Then Exit Sub
        dirs = Directory.GetFiles(pasta, "*.xml")

        For Each dir As String In dirs
            Dim namedir As String = dir
            Try
                lbArquivos.Items.Add(dir)
                arquivos.Add(dir)
            Catch ex As System.Security.SecurityException
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro de segurança Contate o administrador de segurança da rede." & ex.Message & "", "FormArquivoXmlSatFiscal")

            Catch ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Você pode não ter permissão para ler o arquivo , ou  ele pode estar corrompido." & ex.Message & "", "FormArquivoXmlSatFiscal")
            End Try
        Next
    End Sub

    Private Sub btnConfEmail_Click(sender As Object, e As EventArgs) Handles btnConfEmail.Click
        Configuracao.TabPage3.Focus()
        Configuracao.ShowDialog()
    End Sub

    Private Sub FolderBrowserDialog1_HelpRequest(sender As Object, e As EventArgs) Handles FolderBrowserDialog1.HelpRequest

    End Sub

    Private Sub btnLimpar_Click(sender As Object, e As EventArgs) Handles btnLimpar.Click
        limpar()
    End Sub
End Class
End Namespace
