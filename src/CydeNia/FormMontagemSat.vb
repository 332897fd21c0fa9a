' Reads the CF-e SAT sale return XML at Local_XML_Sat.localxmlSatVendaRetorno and turns it into a
' text receipt shown in FormCupom; it also builds a separate cancellation receipt from
' Local_XML_Sat.localxmlSatCancelRetorno. BotaoImprimirCupom drives the sale path. Cabecalho,
' DadosCliente, NumeroExtrato, CorpoExtrato, Total, tributario and dadosSat each reload the XML
' and refill one ListView. impressaoCupomSat then reads only those ListViews, so they must be
' filled first. AtivarDadosCliente links DadosCliente to impressaoCupomSat, which prints the
' customer block only when the flag is "ok" and then clears it. Both receipt methods write a fixed
' text file, close it, read it back and show it modally.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.IO
Imports System.Xml

Namespace CydeNia
Public Class FormMontagemSat

    Dim con As SqlConnection
    ''' <summary>
    ''' Built once, when the form instance is created, from the four My.Settings values. Settings
    ''' changed after that do not reach this string.
    ''' </summary>
    Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";" &
                                        "database = " & My.Settings.Sat_Nome_Banco & "; " &
                                        "uid = " & My.Settings.Sat_Usuario_Banco & "; " &
                                        "pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim strCmdAlterar As String
    ''' <summary>
    ''' DadosCliente sets this to "ok" whenever it adds a CPF, CNPJ, name or street row.
    ''' impressaoCupomSat prints the customer block only for "ok" and then clears it, so a later
    ''' print shows customer data only after a fresh DadosCliente call. DadosCliente itself never
    ''' clears it.
    ''' </summary>
    Public AtivarDadosCliente As String
    ''' <summary>
    ''' The string "0" is converted to the Integer 0. CorpoExtrato uses it as the running item
    ''' number in the first column of lstTelaVenda. Cabecalho also resets it, but CorpoExtrato
    ''' resets it again before numbering.
    ''' </summary>
    Public contador As Integer = "0"

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Empties txtRetornSat before ConferirStatusSat runs, passing it the manufacturer text
        ' from Form1.lblFabricante.
        txtRetornSat.Text = ""
        ConferirStatusSat(Form1.lblFabricante.Text)

    End Sub

    Private Sub btnTestarSat_Click(sender As Object, e As EventArgs) Handles btnTestarSat.Click

        ' Hands Form1.lblFabricante's text to Main.
        Main(Form1.lblFabricante.Text)

    End Sub

    Private Sub FormMontagemSat_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub


    Private Sub btnSeparar_Click(sender As Object, e As EventArgs) Handles btnSeparar.Click


    End Sub

    ''' <summary>
    ''' Fills lstDadosChave with two rows per CFe/infCFe/ide element: "Sat No " plus nserieSAT, then
    ''' the emission date and time. If the XML cannot be loaded, it shows a message box and returns
    ''' False, leaving the list empty. With no ide element the list also stays empty, but True is
    ''' returned.
    ''' </summary>
    Public Function dadosSat()


        Dim hora As Int32
        Dim data As String
        Dim dataConv As String
        Dim HoraConv As String

        lstDadosChave.Items.Clear()

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        data = 0

        Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/ide")

        For Each itemxml As XmlElement In stamp
            ' With several ide elements, the last one's dEmi and hEmi win and are used for every
            ' date row below. Assigning the hEmi text to the Int32 hora converts it to a number.
            data = itemxml.SelectSingleNode("dEmi").InnerText()
            hora = itemxml.SelectSingleNode("hEmi").InnerText()
        Next

        Dim stamp2 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/ide")

        For Each itemxml As XmlElement In stamp2
            ' A missing nserieSAT makes SelectSingleNode return Nothing, and reading InnerText
            ' then throws NullReferenceException, which nothing here catches.
            Dim nserieSAT As String = itemxml.SelectSingleNode("nserieSAT").InnerText()

            Dim itemSat As String = "Sat No " + nserieSAT

            Dim AtivarIniciarSat As New System.Windows.Forms.ListViewItem

            ' Column 0 is a blank placeholder. The visible text goes in SubItems(1), the column
            ' impressaoCupomSat prints.
            AtivarIniciarSat.Text = " "
            AtivarIniciarSat.SubItems.Add(itemSat)
            lstDadosChave.Items.Add(AtivarIniciarSat)


            Dim ano As String
            ' dEmi is read as eight characters, year then month then day: characters 0-3 are the
            ' year, 4-5 the month and 6-7 the day, rebuilt as day/month/year. Text shorter than
            ' eight characters throws ArgumentOutOfRangeException here.
            ano = data.Substring(0, 4)
            Dim mes As String
            mes = data.Substring(4, 2)
            Dim dia As String
            dia = data.Substring(6, 2)

            Dim dataAposConverter As String

            ' hEmi is stored in an Int32, so its leading zeros are lost; "00" puts them back.
            ' "093015" becomes 93015 and prints as "09:30:15". Text that is not
            ' numeric throws when it is assigned to hora.
            dataAposConverter = dia & "/" & mes & "/" & ano & "  -  " & hora.ToString("00:00:00")

            Dim DataDoSat As New System.Windows.Forms.ListViewItem
            DataDoSat.Text = " "
            DataDoSat.SubItems.Add(dataAposConverter)
            lstDadosChave.Items.Add(DataDoSat)

        Next
        Return True
    End Function


    ''' <summary>
    ''' Adds each obsFisco/xTexto note, then the line with the approximate total of taxes
    ''' (vCFeLei12741) when the CF-e carries it.
    ''' </summary>
    Public Function tributario()


        ' Cleared first so repeated calls do not pile up rows. A load failure returns False with
        ' the list empty.
        lstInfTributaria.Items.Clear()

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        'FORMA DE CONSULTAR UMA TAG QUE NÃO TEM CONTEUDO,SÓ USANDO ELEMENTO:_ 
        Dim stamp6 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/infAdic/obsFisco")

        For Each itemxml As XmlElement In stamp6
            ' When an obsFisco has no xTexto, SelectSingleNode returns Nothing and reading
            ' InnerText throws NullReferenceException, which is not caught in this method.
            Dim textoObsFisco As String = itemxml.SelectSingleNode("xTexto").InnerText()

            Dim TributoLojasSat As New System.Windows.Forms.ListViewItem
            TributoLojasSat.Text = " "
            TributoLojasSat.SubItems.Add(textoObsFisco)
            lstInfTributaria.Items.Add(TributoLojasSat)

        Next

        Dim stamp7 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/total/vCFeLei12741")

        For Each itemxml As XmlElement In stamp7
            ' The total is the element's own text, copied unformatted after "R$ ". When
            ' vCFeLei12741 is absent the loop does not run and no total line is added.
            Dim valorTributos As String = itemxml.InnerText()

            Dim ParteDois As String = "Valor aproximado dos tributos do CF-e-SAT - Lei 12.741/12    R$ " + valorTributos

            Dim TributoTotalLojasSat As New System.Windows.Forms.ListViewItem
            TributoTotalLojasSat.Text = " "
            TributoTotalLojasSat.SubItems.Add(ParteDois)
            lstInfTributaria.Items.Add(TributoTotalLojasSat)

        Next

        Return True
    End Function


    ''' <summary>
    ''' Calls the fill methods and then impressaoCupomSat, which only reads the ListViews they fill.
    ''' Their return values are ignored: if the XML cannot be loaded, each shows its own message box
    ''' and the sequence still goes on to printing. DadosCliente must run before impressaoCupomSat
    ''' because it sets AtivarDadosCliente. NumeroExtrato also refreshes txtQrCode through
    ''' qrCode_Cupom.
    ''' </summary>
    Public Function BotaoImprimirCupom()

        Cabecalho()
        DadosCliente()
        NumeroExtrato()
        CorpoExtrato()
        Total()
        tributario()
        dadosSat()
        impressaoCupomSat()

        Return True
    End Function

    ''' <summary>
    ''' Writes the receipt from lstCabecalho, lstNumeroExtrato, lstDadosCliente, lstTelaVenda,
    ''' lstValorTotal, lstInfTributaria and lstDadosChave in that order, ending with the infCFe Id.
    ''' It then reads the file back into FormCupom.txtCupomSat and shows FormCupom modally. Returns
    ''' False when the XML cannot be loaded or the file cannot be read back.
    ''' </summary>
    Private Function impressaoCupomSat()

        Dim Itens As New System.Windows.Forms.ListViewItem
        Dim caminho As String = "C:\Taltedex_\Impressoes_\VendaSat.txt"
        ' The StreamWriter(path) constructor overwrites any previous receipt rather than appending
        ' to it.
        Dim arq As New StreamWriter(caminho)


        Dim hora As Int32
        Dim cupomData As String
        Dim convertdata As String
        Dim convertHora As String

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            ' The writer is closed before returning, so the file is left truncated and empty but
            ' not held open.
            arq.Close()
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        cupomData = ""
        hora = 0

        Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/ide")

        For Each itemxml As XmlElement In stamp
            cupomData = itemxml.SelectSingleNode("dEmi").InnerText()
            hora = itemxml.SelectSingleNode("hEmi").InnerText()
        Next

        Dim ano As String
        ano = cupomData.Substring(0, 4)
        Dim mes As String
        mes = cupomData.Substring(4, 2)
        Dim dia As String
        dia = cupomData.Substring(6, 2)

        Dim dataAposConverter As String

        dataAposConverter = dia & "/" & mes & "/" & ano & "  -  " & hora.ToString("00:00:00")


        ' The item count is taken once before the loop; each row of lstTelaVenda becomes two
        ' receipt lines.
        Dim linhas As Integer = lstTelaVenda.Items.Count
        Dim CabecalhoCupom(2) As String
        Dim Cabecalhoi As Integer

        ' Each header row writes its two columns separated by a space. Widths 1 and 0 are minimums
        ' that add no padding beyond the value. The blank column 0 from Cabecalho plus the
        ' separator therefore gives two leading spaces: " " and "CNPJ:1  IE:2" print as "  CNPJ:1
        ' IE:2 ", with a trailing space.
        For Cabecalhoi = 0 To lstCabecalho.Items.Count - 1


            ' Reads SubItems(0) and (1); a row with fewer than two columns would throw
            ' ArgumentOutOfRangeException. Every fill method in this form adds exactly one subitem
            ' after Text.
            For Coluna As Int16 = 0 To 1
                CabecalhoCupom(Coluna) = lstCabecalho.Items(Cabecalhoi).SubItems(Coluna).Text
            Next

            Dim Cabe1 As String = CabecalhoCupom(0)
            Dim Cabe2 As String = CabecalhoCupom(1)

            arq.WriteLine("{0,01} {1,00} ", Cabe1, Cabe2)

        Next

        arq.WriteLine("-----------------------------------------------")

        Dim CabecalhoExtrato(2) As String
        Dim Extratoi As Integer

        For Extratoi = 0 To lstNumeroExtrato.Items.Count - 1

            For Coluna As Int16 = 0 To 1
                CabecalhoExtrato(Coluna) = lstNumeroExtrato.Items(Extratoi).SubItems(Coluna).Text
            Next

            Dim numeroExtrato1 As String = CabecalhoExtrato(0)
            Dim numeroExtrato2 As String = CabecalhoExtrato(1)

            arq.WriteLine("{0,01} {1,00} ", numeroExtrato1, numeroExtrato2)

        Next

        arq.WriteLine("-----------------------------------------------")

        '___________________________________________________________________________________________________
        '                                                Dados Cliente

        Dim DadosClientei As Integer

        ' The customer block, with its title and separators, appears only when DadosCliente set
        ' the flag. Clearing the flag afterwards means a later print omits the block unless
        ' DadosCliente sets it again.
        If AtivarDadosCliente = "ok" Then

            arq.WriteLine("              Dados do Cliente             ")
            arq.WriteLine("-----------------------------------------------")

            Dim CabecalhoDadosClientes(2) As String

            For DadosClientei = 0 To lstDadosCliente.Items.Count - 1

                For Coluna As Int16 = 0 To 1
                    CabecalhoDadosClientes(Coluna) = lstDadosCliente.Items(DadosClientei).SubItems(Coluna).Text
                Next

                Dim DadosCliene1 As String = CabecalhoDadosClientes(0)
                Dim DadosCliene2 As String = CabecalhoDadosClientes(1)

                arq.WriteLine("{0,01} {1,00} ", DadosCliene1, DadosCliene2)

            Next

            arq.WriteLine("-----------------------------------------------")
            AtivarDadosCliente = ""
        End If

        '___________________________________________________________________________________________________
        '                                                Venda
        arq.WriteLine("                 Detalhe Venda                 ")
        arq.WriteLine("-----------------------------------------------")
        ' Column headings are fixed text whose lengths meet or exceed each alignment width, so
        ' they print as written, separated by single spaces.
        arq.WriteLine("{0,-02} {1,-02} {2,-2} {3,-02} {4,02} {5,-02} {6,-02} {7,-02}", "#|", "COD |", "DES |", "QTD |", "UN |", "VL", "UN R$ |", "VL ITEM R$")
        arq.WriteLine("-----------------------------------------------")

        Dim dados(7) As String
        Dim i As Integer

        For i = 0 To linhas - 1

            ' Six columns, 0 to 5, matching CorpoExtrato's number, cProd, xProd, qCom, vUnCom and
            ' vProd.
            For Coluna As Int16 = 0 To 5
                dados(Coluna) = lstTelaVenda.Items(i).SubItems(Coluna).Text
            Next

            Dim Item As String = dados(0)
            Dim CodigoVenda As String = dados(1)
            Dim DescricaoProduto As String = dados(2)
            Dim QuantiProduto As String = dados(3)
            Dim ValorUnitario As String = dados(4)
            Dim Valor_Item As String = dados(5)

            ' First line of an item: number right-aligned in 3, code right-aligned in 5,
            ' description left-aligned in at least 10. Longer text is not cut, so a long
            ' description makes the line wider than the separators.
            arq.WriteLine("{0,03} {1,05} {2,-10}", Item, CodigoVenda, DescricaoProduto)
            ' Second line of an item: the three blank fields plus separators give 22 leading
            ' spaces, then quantity, unit value and item value right-aligned in 7, 7 and 8.
            ' Shorter text is left-padded, so "2.000" in width 7 becomes "  2.000".
            arq.WriteLine("{0,03} {1,05} {2,-10} {3,07} {4,07} {5,08}", "    ", "    ", "     ", QuantiProduto, ValorUnitario, Valor_Item)

        Next


        arq.WriteLine("-----------------------------------------------")
        ''___________________________________________________________________________________________________
        ''                                                Total Valor
        Dim ValorTotal(2) As String
        Dim ValorTotali As Integer

        ' Totals rows carry three columns from Total: label, a blank and the value. The label is
        ' left-aligned in 20, the blank right-aligned in 5 and the value right-aligned in 15. As
        ' long as the label fits in 20 characters, the value always ends in column 42 (20 + 1 + 5
        ' + 1 + 15).
        For ValorTotali = 0 To lstValorTotal.Items.Count - 1

            For Coluna As Int16 = 0 To 2
                ValorTotal(Coluna) = lstValorTotal.Items(ValorTotali).SubItems(Coluna).Text
            Next

            Dim descCampo As String = ValorTotal(0)
            Dim Lixo As String = ValorTotal(1)
            Dim valorCampo As String = ValorTotal(2)

            arq.WriteLine("{0,-20} {1,05} {2,15} ", descCampo, Lixo, valorCampo)

        Next
        arq.WriteLine("-----------------------------------------------")
        ''___________________________________________________________________________________________________

        Dim TributoCabeciclho(2) As String
        Dim Tributoi As Integer

        ' Only column 1 is printed, so each obsFisco note and the tax total take one line each
        ' with no leading blank; "{0,00} " adds a trailing space.
        For Tributoi = 0 To lstInfTributaria.Items.Count - 1

            For Coluna As Int16 = 0 To 1
                TributoCabeciclho(Coluna) = lstInfTributaria.Items(Tributoi).SubItems(Coluna).Text
            Next

            Dim teste1 As String = TributoCabeciclho(0)
            Dim tributo As String = TributoCabeciclho(1)

            arq.WriteLine("{0,00} ", tributo)

        Next
        arq.WriteLine("-----------------------------------------------")
        ''___________________________________________________________________________________________________

        Dim DadosChaveSat(2) As String
        Dim DataChavei As Integer

        ' These are the lstDadosChave rows from dadosSat: the serial line, then the date and time
        ' line, each with a leading blank column.
        For DataChavei = 0 To lstDadosChave.Items.Count - 1

            For Coluna As Int16 = 0 To 1
                DadosChaveSat(Coluna) = lstDadosChave.Items(DataChavei).SubItems(Coluna).Text
            Next

            Dim DataChave1 As String = DadosChaveSat(0)
            Dim DataChave2 As String = DadosChaveSat(1)

            arq.WriteLine("{0,01} {1,00} ", DataChave1, DataChave2)

        Next

        Dim xmlrequest_2 As New XmlDocument()

        ' The XML is loaded again, this time outside any Try, so a load error here propagates out
        ' of the method.
        xmlrequest_2.Load(Local_XML_Sat.localxmlSatVendaRetorno)

        Dim idNumberCfeSAT As String = ""

        ' A document has a single root element, so the outer loop runs at most once. The inner
        ' loop keeps the Id attribute of the last /CFe/infCFe, which becomes the final line of the
        ' receipt. With no CFe root, the line is blank.
        For Each ConfNodosSAT As XmlNode In xmlrequest_2.SelectNodes("CFe")
            For Each item_2 As XmlNode In xmlrequest_2.SelectNodes("/CFe/infCFe")
                idNumberCfeSAT = item_2.Attributes("Id").Value
            Next
        Next

        arq.WriteLine(idNumberCfeSAT)

        ''___________________________________________________________________________________________________

        arq.Close()

        ' The customer fields on Local_XML_Sat are set to empty strings after the file is written
        ' and before the read-back, so they are cleared even when the method then returns False.
        Local_XML_Sat.cpfCupom = ""
        Local_XML_Sat.cnpjCupom = ""
        Local_XML_Sat.nomeCupom = ""
        Local_XML_Sat.ruaCupom = ""
        Local_XML_Sat.numCupom = ""
        Local_XML_Sat.complCupom = ""
        Local_XML_Sat.BairroCupom = ""
        Local_XML_Sat.MunCupom = ""
        Local_XML_Sat.USCupom = ""

        Dim varCaminho As String = "C:\Taltedex_\Impressoes_\VendaSat.txt"
        Dim RetornoCupom As String = ""

        Try

            ' Reads the closed file back in full. A missing file or any read error returns False
            ' without showing FormCupom.
            If File.Exists(varCaminho) Then

                Dim DadosSatCupom As StreamReader = New StreamReader(varCaminho)
                RetornoCupom = DadosSatCupom.ReadToEnd()
                DadosSatCupom.Close()

            Else
                Return False
            End If

        Catch ex As Exception

            Return False
        End Try

        ' ShowDialog blocks until FormCupom is closed, and only then does the method return True.
        FormCupom.txtCupomSat.Text = RetornoCupom
        FormCupom.ShowDialog()

        Return True
    End Function

    ''' <summary>
    ''' Builds the cancellation receipt straight from the CFeCanc XML at
    ''' Local_XML_Sat.localxmlSatCancelRetorno without filling any ListView. The receipt holds the
    ''' extrato number, fixed titles, the consumer CPF or CNPJ, the vCFe total, the serial line, the
    ''' date and time, then the infCFe Id. It is written to a text file, read back and shown in
    ''' FormCupom, as in impressaoCupomSat.
    ''' </summary>
    Public Function impressaoCupomSatCancel()

        Dim hora As Int32
        Dim cupomData As String
        Dim convertdata As String
        Dim convertHora As String

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatCancelRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatCancelRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim CpfCnpj As String
        Dim extrato As String
        Dim totalCupom As String

        ' Empty defaults, so a missing nCFe, CPF/CNPJ or vCFe prints the label followed by
        ' nothing, as in "TOTAL: ".
        CpfCnpj = ""
        extrato = ""

        'FORMA DE CONSULTAR UMA TAG QUE NÃO TEM CONTEUDO,SÓ USANDO ELEMENTO:_ 
        Dim stamp4 As XmlNodeList = xmlrequest.SelectNodes("CFeCanc/infCFe/ide")

        For Each itemxml As XmlElement In stamp4
            ' When several ide elements exist, the last one wins.
            extrato = itemxml.SelectSingleNode("nCFe").InnerText()
        Next

        ' The consumer's CPF or CNPJ, when the cancelled sale identified one.
        For Each itemxml As XmlElement In xmlrequest.SelectNodes("CFeCanc/infCFe/dest/CPF | CFeCanc/infCFe/dest/CNPJ")
            CpfCnpj = itemxml.InnerText()
        Next

        totalCupom = ""

        Dim stamp3 As XmlNodeList = xmlrequest.SelectNodes("CFeCanc/infCFe/total")

        For Each itemxml As XmlElement In stamp3
            totalCupom = itemxml.SelectSingleNode("vCFe").InnerText()
        Next

        ' Starts as "0". The date is only cut apart inside the nserieSAT loop, which runs over the
        ' same ide elements, so the Substring calls are reached only after dEmi has replaced this
        ' value.
        cupomData = 0

        Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFeCanc/infCFe/ide")

        For Each itemxml As XmlElement In stamp
            cupomData = itemxml.SelectSingleNode("dEmi").InnerText()
            hora = itemxml.SelectSingleNode("hEmi").InnerText()
        Next

        Dim itemSat4 As String = ""

        Dim stamp5 As XmlNodeList = xmlrequest.SelectNodes("CFeCanc/infCFe/ide")

        Dim dataAposConverter As String = ""

        For Each itemxml As XmlElement In stamp5
            Dim nSATCanc As String = itemxml.SelectSingleNode("nserieSAT").InnerText()

            itemSat4 = "Sat No " + nSATCanc

            Dim ano As String
            ano = cupomData.Substring(0, 4)
            Dim mes As String
            mes = cupomData.Substring(4, 2)
            Dim dia As String
            dia = cupomData.Substring(6, 2)

            ' Uses the same day/month/year  -  hh:mm:ss layout as dadosSat. With no ide element,
            ' itemSat4 and dataAposConverter both stay empty and print as blank lines.
            dataAposConverter = dia & "/" & mes & "/" & ano & "  -  " & hora.ToString("00:00:00")

        Next

        ''___________________________________________________________________________________________________

        Dim NumCancelamento As New System.Windows.Forms.ListViewItem

        Dim caminhoCancel As String = "C:\Taltedex_\Impressoes_\SatCancelRetorno.txt"
        ' Overwrites the previous cancellation receipt instead of appending.
        Dim arq_2 As New StreamWriter(caminhoCancel)

        arq_2.WriteLine("Extrato No " & extrato)
        arq_2.WriteLine("CUPOM FISCAL ELETRONICO - SAT")
        arq_2.WriteLine("CANCELAMENTO")
        arq_2.WriteLine("-----------------------------------------------")
        arq_2.WriteLine("DADOS DO CUPOM FISCAL ELETRONICO CANCELADO")
        arq_2.WriteLine("CPF/CNPJ do Consumidor: " & CpfCnpj)
        arq_2.WriteLine("TOTAL: " & totalCupom)
        arq_2.WriteLine(" ")
        arq_2.WriteLine(itemSat4)
        arq_2.WriteLine(dataAposConverter) '--> data e hora 


        Dim xmlrequest_2 As New XmlDocument()

        xmlrequest_2.Load(Local_XML_Sat.localxmlSatCancelRetorno)

        Dim idNumberCfeSATcancel As String = ""

        For Each ConfNodosSAT As XmlNode In xmlrequest_2.SelectNodes("CFeCanc")
            For Each item_2 As XmlNode In xmlrequest_2.SelectNodes("/CFeCanc/infCFe")
                ' As in impressaoCupomSat, the Id of the last infCFe is written as the final line;
                ' this load is outside any Try.
                idNumberCfeSATcancel = item_2.Attributes("Id").Value
            Next
        Next

        arq_2.WriteLine(idNumberCfeSATcancel) '--> sempre a chave é gerada no final do cupom 
        ' Closing flushes the buffered text, so the read-back below sees the whole receipt.
        arq_2.Close()

        dataAposConverter = ""
        totalCupom = ""
        extrato = ""
        CpfCnpj = ""

        'Retorno do cupom

        Dim varCaminho As String = "C:\Taltedex_\Impressoes_\SatCancelRetorno.txt"
        Dim RetornoCupom As String = ""

        Try

            ' Same read-back and modal display as the sale receipt, with False on a missing or
            ' unreadable file.
            If File.Exists(varCaminho) Then

                Dim DadosSatCupom As StreamReader = New StreamReader(varCaminho)
                RetornoCupom = DadosSatCupom.ReadToEnd()
                DadosSatCupom.Close()

            Else
                Return False
            End If

        Catch ex As Exception

            Return False
        End Try

        FormCupom.txtCupomSat.Text = RetornoCupom
        FormCupom.ShowDialog()


        Return True

    End Function

    ''' <summary>
    ''' Rebuilds lstValorTotal with three-column rows (label, blank, value) in print order: products
    ''' total, surcharge, discount, amount to receive, one row per recognised payment method, then
    ''' change. Values are copied from the XML as text, with no arithmetic.
    ''' </summary>
    Public Function Total()


        lstValorTotal.Items.Clear()

        Dim TotalProduto As String
        Dim FormaPagamento As String
        Dim CodTypePago As String
        Dim ValorPagoData As String

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        'RETORNO DESCONTO UNITARIO
        CodTypePago = 0
        ValorPagoData = 0
        TotalProduto = 0
        FormaPagamento = 0

        ' Adds one "TOTAL Produtos R$" row per ICMSTot. A missing vProd throws
        ' NullReferenceException, which is not caught here.
        Dim stamp2 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/total/ICMSTot")

        For Each itemxml As XmlElement In stamp2
            Dim valorProdutos As String = itemxml.SelectSingleNode("vProd").InnerText()

            Dim listDescUnit As New System.Windows.Forms.ListViewItem

            listDescUnit.Text = "TOTAL Produtos R$"
            listDescUnit.SubItems.Add(" ")

            listDescUnit.SubItems.Add(valorProdutos)
            lstValorTotal.Items.Add(listDescUnit)

        Next

        'RETORNO VALOR ACRESCIMO

        Try

            ' Surcharge and discount are in separate Try blocks. When DescAcrEntr has only one of
            ' vAcresSubtot and vDescSubtot, SelectSingleNode returns Nothing for the other,
            ' InnerText throws and the empty Catch swallows it. Only that row is skipped, and the
            ' other block still runs. With no DescAcrEntr, neither loop runs.
            Dim stamp3 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/total/DescAcrEntr")

            For Each itemxml As XmlElement In stamp3
                Dim valorAcrescimo As String = itemxml.SelectSingleNode("vAcresSubtot").InnerText()

                Dim listAcrescimo As New System.Windows.Forms.ListViewItem

                listAcrescimo.Text = "Acrescimo R$"
                listAcrescimo.SubItems.Add(" ")

                listAcrescimo.SubItems.Add(valorAcrescimo)
                lstValorTotal.Items.Add(listAcrescimo)

            Next

        Catch e As Exception

        End Try

        Try


            Dim stamp4 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/total/DescAcrEntr")

            For Each itemxml As XmlElement In stamp4
                Dim vlrDesconto As String = itemxml.SelectSingleNode("vDescSubtot").InnerText()

                Dim listDescontoTotal As New System.Windows.Forms.ListViewItem

                listDescontoTotal.Text = "Desconto R$"
                listDescontoTotal.SubItems.Add(" ")
                listDescontoTotal.SubItems.Add(vlrDesconto)
                lstValorTotal.Items.Add(listDescontoTotal)

            Next

        Catch

        End Try
        '________________
        Dim stamp5 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/total")

        For Each itemxml As XmlElement In stamp5
            ' vCFe from CFe/infCFe/total becomes the "TOTAL A Receber R$" row.
            Dim valorPago As String = itemxml.SelectSingleNode("vCFe").InnerText()

            Dim listValorTotalPago As New System.Windows.Forms.ListViewItem

            listValorTotalPago.Text = "TOTAL A Receber R$"
            listValorTotalPago.SubItems.Add(" ")

            listValorTotalPago.SubItems.Add(valorPago)
            lstValorTotal.Items.Add(listValorTotalPago)

        Next

        '__________________
        Dim stamp6 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/pgto/MP")

        For Each itemxml As XmlElement In stamp6
            Dim CodTipoPag As String = itemxml.SelectSingleNode("cMP").InnerText()
            ValorPagoData = itemxml.SelectSingleNode("vMP").InnerText()

            ' The cMP text is compared with an Integer, so it is converted to a number first: "01"
            ' matches 1. Codes 1 to 5 pick the labels Dinheiro, Cheque, Cartao Credito, Cartao
            ' Debito and Crediario, each with that MP's vMP. Any other numeric code adds no row,
            ' and non-numeric text throws InvalidCastException.
            If CodTipoPag = 1 Then
                Dim listValorTotalPagoVista As New System.Windows.Forms.ListViewItem
                listValorTotalPagoVista.Text = "Dinheiro R$"
                listValorTotalPagoVista.SubItems.Add(" ")
                listValorTotalPagoVista.SubItems.Add(ValorPagoData)
                lstValorTotal.Items.Add(listValorTotalPagoVista)

            End If

            If CodTipoPag = 2 Then
                Dim listValorTotalPagoVista As New System.Windows.Forms.ListViewItem
                listValorTotalPagoVista.Text = "Cheque R$"
                listValorTotalPagoVista.SubItems.Add(" ")
                listValorTotalPagoVista.SubItems.Add(ValorPagoData)
                lstValorTotal.Items.Add(listValorTotalPagoVista)

            End If

            If CodTipoPag = 3 Then
                Dim listValorTotalPagoVista As New System.Windows.Forms.ListViewItem
                listValorTotalPagoVista.Text = "Cartao Credito R$"
                listValorTotalPagoVista.SubItems.Add(" ")
                listValorTotalPagoVista.SubItems.Add(ValorPagoData)
                lstValorTotal.Items.Add(listValorTotalPagoVista)
            End If

            If CodTipoPag = 4 Then
                Dim listValorTotalPagoVista As New System.Windows.Forms.ListViewItem
                listValorTotalPagoVista.Text = "Cartao Debito R$"
                listValorTotalPagoVista.SubItems.Add(" ")
                listValorTotalPagoVista.SubItems.Add(ValorPagoData)
                lstValorTotal.Items.Add(listValorTotalPagoVista)
            End If

            If CodTipoPag = 5 Then
                Dim listValorTotalPagoVista As New System.Windows.Forms.ListViewItem
                listValorTotalPagoVista.Text = "Crediario R$"
                listValorTotalPagoVista.SubItems.Add(" ")
                listValorTotalPagoVista.SubItems.Add(ValorPagoData)
                lstValorTotal.Items.Add(listValorTotalPagoVista)
            End If

        Next

        Dim stamp7 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/pgto")

        For Each itemxml As XmlElement In stamp7
            ' Adds one "Troco R$" row per pgto. A missing vTroco throws NullReferenceException
            ' outside any Try.
            Dim varTroco As String = itemxml.SelectSingleNode("vTroco").InnerText()


            Dim listTroco As New System.Windows.Forms.ListViewItem

            listTroco.Text = "Troco R$"
            listTroco.SubItems.Add(" ")
            listTroco.SubItems.Add(varTroco)
            lstValorTotal.Items.Add(listTroco)

        Next


        Return True
    End Function

    ''' <summary>
    ''' Rebuilds lstTelaVenda with one row per det/prod: running number, cProd, xProd, qCom, vUnCom
    ''' and vProd, the six columns impressaoCupomSat reads. It also sets txtValorTotalVenda to the
    ''' sum of the vProd column.
    ''' </summary>
    Public Function CorpoExtrato()

        lstTelaVenda.Items.Clear()
        ' Numbering restarts at 1 on every call.
        contador = "0"


        Dim cProd As String
        Dim xProd As String
        Dim qCom As String
        Dim vUnCom As String
        Dim vProd As String
        Dim hora As Int32
        Dim cupomData As String
        Dim convertdata As String
        Dim convertHora As String

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/det/prod")

        For Each itemxml As XmlElement In stamp
            cProd = itemxml.SelectSingleNode("cProd").InnerText()
            xProd = itemxml.SelectSingleNode("xProd").InnerText()
            qCom = itemxml.SelectSingleNode("qCom").InnerText()
            vUnCom = itemxml.SelectSingleNode("vUnCom").InnerText()
            vProd = itemxml.SelectSingleNode("vProd").InnerText()

            Dim list As New System.Windows.Forms.ListViewItem
            ' contador + 1 gives 1, 2, 3 for successive products, and assigning it to Text
            ' converts it to "1", "2", "3".
            contador = contador + 1
            list.Text = contador
            list.SubItems.Add(cProd)
            list.SubItems.Add(xProd)
            list.SubItems.Add(qCom)
            list.SubItems.Add(vUnCom)
            list.SubItems.Add(vProd)

            lstTelaVenda.Items.Add(list)
            ' The total is recomputed over every row after each product is added, so only the
            ' value after the last product stays. Each vProd text that IsNumeric accepts is
            ' converted using the current culture and divided by 100; other text counts as 0.
            ' Texts "1000" and "250" give 10 + 2.5 = 12.5, shown with two decimals by "N2". With
            ' no products, txtValorTotalVenda keeps its previous text.
            Dim SomaTotal As Decimal = 0
            For Each Soma As ListViewItem In lstTelaVenda.Items
                SomaTotal += IIf(IsNumeric(Soma.SubItems(5).Text), Soma.SubItems(5).Text, 0) / 100
            Next

            txtValorTotalVenda.Text = SomaTotal.ToString("N2")

        Next

        Return True

    End Function

    ''' <summary>
    ''' Fills lstNumeroExtrato with two rows per ide: "Extrato No " plus nCFe, then the fixed CF-e
    ''' SAT title, and puts nCFe in txtNumeroExtrato. qrCode_Cupom runs first and loads the XML on
    ''' its own; its result is ignored.
    ''' </summary>
    Public Function NumeroExtrato()


        lstNumeroExtrato.Items.Clear()

        qrCode_Cupom()

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim stamp3 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/ide")

        For Each itemxml As XmlElement In stamp3

            ' A missing nCFe throws NullReferenceException, which is not caught here.
            Dim nCFe3 As String = itemxml.SelectSingleNode("nCFe").InnerText()

            txtNumeroExtrato.Text = nCFe3
            Dim itemCodigoVenda As String = "Extrato No " + nCFe3

            Dim ativarNumeroVenda As New System.Windows.Forms.ListViewItem

            ativarNumeroVenda.Text = " "
            ativarNumeroVenda.SubItems.Add(itemCodigoVenda)
            lstNumeroExtrato.Items.Add(ativarNumeroVenda)

            Dim ativarNumeroVenda2 As String = "CUPOM FISCAL ELETRONICO - SAT"

            Dim ativarNumero2 As New System.Windows.Forms.ListViewItem

            ativarNumero2.Text = " "
            ativarNumero2.SubItems.Add(ativarNumeroVenda2)
            lstNumeroExtrato.Items.Add(ativarNumero2)

        Next
        Return True

    End Function

    ''' <summary>
    ''' Copies assinaturaQRCODE from the last ide into txtQrCode. The box is emptied first, so a
    ''' load failure or a document without ide leaves it empty. A missing assinaturaQRCODE throws
    ''' NullReferenceException.
    ''' </summary>
    Public Function qrCode_Cupom()

        txtQrCode.Text = ""

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim stampAcesso As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/ide")

        For Each itemxml As XmlElement In stampAcesso

            txtQrCode.Text = itemxml.SelectSingleNode("assinaturaQRCODE").InnerText()

        Next
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds lstDadosCliente from dest and entrega, each piece in its own Try, so a missing
    ''' child only drops that row. For example, a dest with CNPJ but no CPF yields the CNPJ row and,
    ''' if xNome is present, the name row. Any CPF, CNPJ, name or street row sets AtivarDadosCliente
    ''' to "ok"; the flag is not cleared here.
    ''' </summary>
    Public Function DadosCliente()

        lstDadosCliente.Items.Clear()

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim CPF_Dest As String
        Dim CNPJ_Dest As String
        Dim Nome_Dest As String

        CNPJ_Dest = 0
        CPF_Dest = 0
        Nome_Dest = 0

        '___________________________________________________________________________________________ CPF CLIENTE
        Try
            Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/dest")

            For Each itemxml As XmlElement In stamp

                Dim destCPF As String = itemxml.SelectSingleNode("CPF").InnerText()

                Dim ativarCPF As New System.Windows.Forms.ListViewItem

                ativarCPF.Text = " "
                ativarCPF.SubItems.Add("CPF: " + destCPF)
                lstDadosCliente.Items.Add(ativarCPF)
                AtivarDadosCliente = "ok"

            Next
        Catch e As Exception

        End Try
        '___________________________________________________________________________________________ CNPJ CLIENTE

        Try
            Dim stamp2 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/dest")

            For Each itemxml As XmlElement In stamp2
                CNPJ_Dest = itemxml.SelectSingleNode("CNPJ").InnerText()

                Dim ativarCNPJ As New System.Windows.Forms.ListViewItem

                ativarCNPJ.Text = " "
                ativarCNPJ.SubItems.Add("CNPJ: " + CNPJ_Dest)
                lstDadosCliente.Items.Add(ativarCNPJ)
                AtivarDadosCliente = "ok"

            Next
        Catch e As Exception

        End Try

        'FORMA DE CONSULTAR UMA TAG QUE NÃO TEM CONTEUDO,SÓ USANDO ELEMENTO:_ 
        ' Nome do Cliente 
        Try
            Dim stamp3 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/dest")

            For Each itemxml As XmlElement In stamp3

                Nome_Dest = itemxml.SelectSingleNode("xNome").InnerText()

                Dim xNome As New System.Windows.Forms.ListViewItem

                xNome.Text = " "
                xNome.SubItems.Add("Nome: " + Nome_Dest)
                lstDadosCliente.Items.Add(xNome)
                AtivarDadosCliente = "ok"

            Next

        Catch

        End Try
        ' Entrega
        Try
            Dim stamp4 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/entrega")

            For Each itemxml As XmlElement In stamp4

                ' xLgr, nro and xBairro must all be present; if any is missing, the empty Catch
                ' skips the whole street row. The row text joins the three with single spaces.
                Dim xLgr As String = itemxml.SelectSingleNode("xLgr").InnerText()
                Dim nro As String = itemxml.SelectSingleNode("nro").InnerText()
                Dim xBairro As String = itemxml.SelectSingleNode("xBairro").InnerText()

                Dim LogradouroNumeroBairro As New System.Windows.Forms.ListViewItem

                LogradouroNumeroBairro.Text = " "
                LogradouroNumeroBairro.SubItems.Add(xLgr + " " + nro + " " + xBairro)
                lstDadosCliente.Items.Add(LogradouroNumeroBairro)
                AtivarDadosCliente = "ok"
            Next

        Catch

        End Try

        Try


            Dim stamp5 As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/entrega")

            For Each itemxml As XmlElement In stamp5

                ' xMun is followed directly by UF and one trailing space, so xMun "A" and UF "B"
                ' give "AB ". This row does not set AtivarDadosCliente, so it is printed only when
                ' an earlier row set the flag.
                Dim xMun As String = itemxml.SelectSingleNode("xMun").InnerText()
                Dim UF As String = itemxml.SelectSingleNode("UF").InnerText()

                Dim espaco As String = " "

                Dim Municipio As New System.Windows.Forms.ListViewItem

                Municipio.Text = " "
                Municipio.SubItems.Add(xMun + UF + espaco)
                lstDadosCliente.Items.Add(Municipio)

            Next
        Catch

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds lstCabecalho with four rows per emit: trade name xFant, legal name xNome, the
    ''' enderEmit text and a "CNPJ:...  IE:..." line. Each field is read in its own Try, so a
    ''' missing element leaves that value empty instead of stopping the header.
    ''' </summary>
    Public Function Cabecalho()


        lstCabecalho.Items.Clear()

        contador = "0"
        Dim CNPJ As String
        Dim FantasiaEmitente As String
        Dim RazaoEmitente As String
        Dim EnderEmitente As String
        Dim IEstadoEmitente As String

        Dim xmlDoc As XmlTextReader
        Dim nodeList As ArrayList

        xmlDoc = New XmlTextReader(Local_XML_Sat.localxmlSatVendaRetorno)
        nodeList = New ArrayList

        Dim xmlrequest As New XmlDocument()

        Try
            xmlrequest.Load(Local_XML_Sat.localxmlSatVendaRetorno)
        Catch ex As Exception
            MsgBox("Erro ao ler arquivo XML.")
            Return (False)
        End Try

        Dim stamp As XmlNodeList = xmlrequest.SelectNodes("CFe/infCFe/emit")

        For Each itemxml As XmlElement In stamp
            Dim varCNPJ As String = ""
            Dim varFantasiaEmitente As String = ""
            Dim varRazaoEmitente As String = ""
            Dim varEnderEmitente As String = ""
            Dim varIEstadoEmitente As String = ""

            Try

                varCNPJ = itemxml.SelectSingleNode("CNPJ").InnerText()
            Catch
            End Try

            Try
                varFantasiaEmitente = itemxml.SelectSingleNode("xFant").InnerText()
            Catch
            End Try


            Try
                varRazaoEmitente = itemxml.SelectSingleNode("xNome").InnerText()
            Catch
            End Try


            Try
                ' InnerText of enderEmit joins the text of all its child elements with no
                ' separator, so children "Rua A" and "10" give "Rua A10".
                varEnderEmitente = itemxml.SelectSingleNode("enderEmit").InnerText()
            Catch
            End Try


            Try
                varIEstadoEmitente = itemxml.SelectSingleNode("IE").InnerText()
            Catch
            End Try


            Dim ativarFantasia As New System.Windows.Forms.ListViewItem
            ativarFantasia.Text = " "
            ativarFantasia.SubItems.Add(varFantasiaEmitente)
            lstCabecalho.Items.Add(ativarFantasia)

            Dim ativarRazao As New System.Windows.Forms.ListViewItem
            ativarRazao.Text = " "
            ativarRazao.SubItems.Add(varRazaoEmitente)
            lstCabecalho.Items.Add(ativarRazao)

            Dim ativar3Endereco As New System.Windows.Forms.ListViewItem
            ativar3Endereco.Text = " "
            ativar3Endereco.SubItems.Add(varEnderEmitente)
            lstCabecalho.Items.Add(ativar3Endereco)


            Dim CNPJ_IE As String
            ' With CNPJ and IE both missing, the line still prints as "CNPJ:  IE:".
            CNPJ_IE = "CNPJ:" + varCNPJ + "  IE:" + varIEstadoEmitente
            'cabeçalho à ser impresso
            Dim ativarCNPJ_IE As New System.Windows.Forms.ListViewItem
            ativarCNPJ_IE.Text = " "
            ativarCNPJ_IE.SubItems.Add(CNPJ_IE)
            lstCabecalho.Items.Add(ativarCNPJ_IE)

        Next
        Return True
    End Function

    Private Sub btnDataHoraSat_Click(sender As Object, e As EventArgs) Handles btnDataHoraSat.Click

        ' Passes Form1.lblFabricante's text to ConferirStatusDataHoraSat.
        ConferirStatusDataHoraSat(Form1.lblFabricante.Text)

    End Sub

End Class
End Namespace
