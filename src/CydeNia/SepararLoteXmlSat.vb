Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Namespace CydeNia
''' <summary>
''' Splits a text that holds CF-e-SAT documents (one document, several concatenated, with or
''' without an XML declaration each, or wrapped in some root element) into its sales (root CFe)
''' and cancellations (root CFeCanc), and checks whether tblRetornoSatXml or
''' tblCancelamentoSatXml already holds a key.
''' </summary>
Module SepararLoteXmlSat

    ''' <summary>
    ''' Candidate CFe and CFeCanc elements, in document order. "&lt;CFe" must be followed by a
    ''' space or "&gt;", so CFeCanc never matches as CFe, and the closing tag must carry the same
    ''' name. Self-closing tags are skipped.
    ''' </summary>
    Private ReadOnly RegexDocumento As New Regex("<(CFeCanc|CFe)(?:\s[^>]*)?(?<!/)>.*?</\1\s*>", RegexOptions.Singleline Or RegexOptions.Compiled)

    ''' <summary>
    ''' Each candidate is parsed on its own. One that is not well-formed is left out, so garbage
    ''' between documents, declarations or a wrapping root do not hide the others. Whitespace is
    ''' kept, so a document written back with DisableFormatting keeps its signature valid.
    ''' </summary>
    Private Function Extrair_Documentos(ByVal conteudo) As List(Of XElement)
        Dim documentos As New List(Of XElement)
        If conteudo Is Nothing Then Return documentos
        For Each encontrado As Match In RegexDocumento.Matches(CStr(conteudo))
            Try
                Dim elemento As XElement = XElement.Parse(encontrado.Value, LoadOptions.PreserveWhitespace)
                If elemento.Name.LocalName = "CFe" OrElse elemento.Name.LocalName = "CFeCanc" Then
                    documentos.Add(elemento)
                End If
            Catch ex As Exception
            End Try
        Next
        Return documentos
    End Function

    ''' <summary>How many sales (CFe elements) the text holds.</summary>
    Public Function ContarVenda(ByVal xml) As Integer
        Return Extrair_Documentos(xml).Where(Function(d) d.Name.LocalName = "CFe").Count()
    End Function

    ''' <summary>How many cancellations (CFeCanc elements) the text holds.</summary>
    Public Function ContarCancelamento(ByVal xml) As Integer
        Return Extrair_Documentos(xml).Where(Function(d) d.Name.LocalName = "CFeCanc").Count()
    End Function

    ''' <summary>True when tblRetornoSatXml already holds a row with this ChaveConsulta.</summary>
    Public Function Consultar_Xml_Cupom(ByVal chave) As Boolean
        Return Consultar_Chave("tblRetornoSatXml", chave, "Consultar_Xml_Cupom", False)
    End Function

    ''' <summary>True when tblCancelamentoSatXml already holds a row with this ChaveConsulta.</summary>
    Public Function Consultar_Xml_Cancel(ByVal chave) As Boolean
        Return Consultar_Chave("tblCancelamentoSatXml", chave, "Consultar_Xml_Cancel", False)
    End Function

    ''' <summary>
    ''' ChaveConsulta is stored as "CFe" plus the 44 digits (the Id attribute, or field 8 of the
    ''' device reply). A key given without the prefix is looked up with it too. A failure is
    ''' reported, sets falhou and gives False.
    ''' </summary>
    Private Function Consultar_Chave(ByVal tabela As String, ByVal chave As Object, ByVal origem As String, ByRef falhou As Boolean) As Boolean
        Dim chaveTexto As String = Trim(CStr(If(chave, "")))
        Dim chaveSemPrefixo As String = If(chaveTexto.StartsWith("CFe"), chaveTexto.Substring(3), chaveTexto)
        Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
        Try
            Using con As New SqlConnection(strCon)
                Using cmd As New SqlCommand("select top 1 1 from " & tabela & " (NOLOCK) where ChaveConsulta in (@ChaveConsulta, @ChaveSemPrefixo)", con)
                    cmd.Parameters.AddWithValue("@ChaveConsulta", If(chaveTexto = "", "", "CFe" & chaveSemPrefixo))
                    cmd.Parameters.AddWithValue("@ChaveSemPrefixo", chaveSemPrefixo)
                    con.Open()
                    Return cmd.ExecuteScalar() IsNot Nothing
                End Using
            End Using
        Catch ex As Exception
            falhou = True
            Ultima_Falha_Sat("Falha ao consultar chave " & chaveTexto & " em " & tabela & ": " & ex.Message, origem)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves every sale and cancellation of arquivoLote in pastaDestino as &lt;Id&gt;.xml, lists
    ''' it in FormDetalhesXML (lstSepararVenda or LstSeparadoCancelados) and adds it to the counts
    ''' and totals, which are the label texts passed ByRef. Documents whose key is not yet in the
    ''' database are counted in lblQtdNEncontradoBD / lblCancNencBD, and btnSalvarEmBD is shown.
    ''' A document already listed (same key) is skipped, so overlapping batches are not counted
    ''' twice.
    ''' </summary>
    Public Sub separar_textII(ByVal arquivoLote As Object, ByVal pastaDestino As Object, ByRef qtdVenda As String, ByRef valorVenda As String, ByRef qtdCancelado As String, ByRef valorCancelado As String)
        Dim conteudo As String
        Try
            conteudo = File.ReadAllText(CStr(arquivoLote))
            If Not Directory.Exists(CStr(pastaDestino)) Then
                Directory.CreateDirectory(CStr(pastaDestino))
            End If
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao ler o lote " & arquivoLote & ": " & ex.Message, "SepararLoteXmlSat")
            Exit Sub
        End Try

        ' The batch number: the file being read is added to lbArquivos only after this returns.
        Dim lote As String = CStr(FormDetalhesXML.lbArquivos.Items.Count + 1)
        Dim bancoFalhou As Boolean = False
        Dim somaQtdVenda, somaQtdCancelado As Integer
        Dim somaVenda, somaCancelado As Double

        For Each documento As XElement In Extrair_Documentos(conteudo)
            Try
                Dim venda As Boolean = (documento.Name.LocalName = "CFe")
                Dim lista As ListView = If(venda, FormDetalhesXML.lstSepararVenda, FormDetalhesXML.LstSeparadoCancelados)
                Dim infCFe As XElement = Filho(documento, "infCFe")
                Dim ide As XElement = Filho(infCFe, "ide")
                Dim chave As String = If(infCFe?.Attribute("Id")?.Value, "").Trim()
                Dim nserieSAT As String = Texto(ide, "nserieSAT")
                Dim nCFe As String = Texto(ide, "nCFe").PadLeft(6, "0"c)
                Dim dEmi As String = Texto(ide, "dEmi")
                Dim hEmi As String = Texto(ide, "hEmi")
                Dim vCFe As Double = Double.Parse(Texto(documento, "vCFe"), NumberStyles.Number, CultureInfo.InvariantCulture)
                If chave = "" Then
                    chave = If(venda, "Venda_", "Cancelamento_") & nserieSAT & "_" & nCFe
                End If

                If Ja_Listado(lista, chave) Then Continue For

                documento.Save(pastaDestino & "\" & chave & ".xml", SaveOptions.DisableFormatting)

                ' dEmi yyyyMMdd and hEmi HHmmss become "dd/MM/yyyy HH:mm:ss".
                Dim dataHora As String = dEmi & " " & hEmi
                Dim emissao As DateTime
                If DateTime.TryParseExact(dEmi & hEmi, "yyyyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, emissao) Then
                    dataHora = emissao.ToString("dd/MM/yyyy HH:mm:ss")
                End If

                Dim item As New ListViewItem(documento.ToString(SaveOptions.DisableFormatting))
                item.SubItems.Add(chave)
                item.SubItems.Add(nserieSAT)
                item.SubItems.Add(nCFe)
                item.SubItems.Add(dataHora)
                item.SubItems.Add(vCFe.ToString("N2"))
                item.SubItems.Add(lote)
                lista.Items.Add(item)

                Dim existeNoBanco As Boolean = False
                If Not bancoFalhou Then
                    existeNoBanco = Consultar_Chave(If(venda, "tblRetornoSatXml", "tblCancelamentoSatXml"), chave, "separar_textII", bancoFalhou)
                End If

                If venda Then
                    somaQtdVenda += 1 : somaVenda += vCFe
                Else
                    somaQtdCancelado += 1 : somaCancelado += vCFe
                End If

                ' A failed lookup is not counted as missing: the database could not say.
                If Not existeNoBanco AndAlso Not bancoFalhou Then
                    Dim rotulo As Label = If(venda, FormDetalhesXML.lblQtdNEncontradoBD, FormDetalhesXML.lblCancNencBD)
                    rotulo.Text = CStr(CInt(Ler_Numero(rotulo.Text)) + 1)
                    FormDetalhesXML.btnSalvarEmBD.Visible = True
                End If
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao separar XML do lote " & lote & ": " & ex.Message, "SepararLoteXmlSat")
            End Try
        Next

        ' The labels keep the form's own formats: counts as whole numbers, totals as N2.
        qtdVenda = CStr(CInt(Ler_Numero(qtdVenda)) + somaQtdVenda)
        valorVenda = (Ler_Numero(valorVenda) + somaVenda).ToString("N2")
        qtdCancelado = CStr(CInt(Ler_Numero(qtdCancelado)) + somaQtdCancelado)
        valorCancelado = (Ler_Numero(valorCancelado) + somaCancelado).ToString("N2")
    End Sub

    Private Function Filho(ByVal pai As XElement, ByVal nome As String) As XElement
        If pai Is Nothing Then Return Nothing
        Return pai.Elements().FirstOrDefault(Function(e) e.Name.LocalName = nome)
    End Function

    ''' <summary>Text of the first descendant of that name, or "" when there is none.</summary>
    Private Function Texto(ByVal pai As XElement, ByVal nome As String) As String
        If pai Is Nothing Then Return ""
        Dim elemento As XElement = pai.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = nome)
        Return If(elemento Is Nothing, "", elemento.Value.Trim())
    End Function

    Private Function Ja_Listado(ByVal lista As ListView, ByVal chave As String) As Boolean
        For Each item As ListViewItem In lista.Items
            If item.SubItems.Count > 1 AndAlso item.SubItems(1).Text = chave Then Return True
        Next
        Return False
    End Function

    ''' <summary>Label text in the current culture ("1.234,50" in pt-BR); "" or junk reads as 0.</summary>
    Private Function Ler_Numero(ByVal texto As String) As Double
        Dim valor As Double
        If Double.TryParse(texto, NumberStyles.Number, CultureInfo.CurrentCulture, valor) Then Return valor
        Return 0
    End Function

End Module
End Namespace
