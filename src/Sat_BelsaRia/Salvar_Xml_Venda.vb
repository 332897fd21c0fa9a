' Stores a SAT sale return as a row in tblRetornoSatXml. Salvar_Venda_XML parses the CFe XML,
' pulls dEmi, hEmi, nCFe, vCFe and assinaturaQRCODE, then saves the text to a fixed file and
' reloads it to get the infCFe Id. A key reported by Consultar_Xml_Cupom makes it return False
' without inserting. Otherwise it generates a unique ID, chooses the row's date source and runs a
' parameterized INSERT. The connection and command are module fields that are recreated on each
' call.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Linq
Imports Ionic.Zip 'Arquivo ZIP
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Namespace Sat_BelsaRia
Module Salvar_Xml_Venda
    Dim con_xmlRetorn As SqlConnection
    Dim adpt_xmlRetorn As SqlDataAdapter
    Dim tabela_xmlRetorn As DataTable
    Dim Cmd_xmlRetorn As SqlCommand
    Dim dr_xmlRetorn As SqlDataReader
    Dim incluindo_xmlRetorn As Boolean
    Dim strCmdSalvar_xmlRetorn As String
    ''' <summary>
    ''' Evaluated once, when the module is first touched, from the Sat_* settings. Settings changed
    ''' afterwards are not picked up.
    ''' </summary>
    Dim strCon_xmlRetorn As String = "server = " & My.Settings.Sat_Local_Servidor & ";" &
        "database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco &
        "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim verificaoSenha_xmlRetorn As String

    ''' <summary>
    ''' True means the row was inserted, and False means a reported key or a database error.
    ''' Failures before the Try block are not caught here and reach the caller: bad XML, an absent
    ''' node, a missing folder or a short dEmi. Only the emptiness of Data_Venda matters.
    ''' </summary>
    Function Salvar_Venda_XML(codigoVenda, RetornoSat, Data_Venda, Hora_Venda)

        Dim DataAtualiza As String = Now().ToString("yyyy-MM-dd")
        Dim QrCode As String = ""
        Dim ValorVlTroco As String = "0"
        Dim valorBruto As String = 0
        Dim SubTotal As Double

        Dim arrProdutos As New ArrayList
        Dim numeroExtrato As String = ""
        Dim xmlRetornoTexto As String
        Dim Data_Emi As String
        Dim Hora_Emi As Integer

        Dim xelem As XElement = System.Xml.Linq.XElement.Parse(RetornoSat)
        xmlRetornoTexto = xelem.ToString

        Dim navegador As XPath.XPathNavigator = xelem.CreateNavigator

        Dim objectsRetVenda As XPath.XPathNavigator = navegador.SelectSingleNode("/CFe/infCFe")
        ' ToString on the navigator returns the node's text. An absent node yields Nothing, and
        ' ToString then throws. The Substring calls below read dEmi as yyyyMMdd.
        Data_Emi = navegador.SelectSingleNode("//dEmi").ToString
        ' Stored as Integer, which drops a leading zero: "083000" becomes 83000; the "00:00:00"
        ' format below puts it back.
        Hora_Emi = navegador.SelectSingleNode("//hEmi").ToString
        numeroExtrato = navegador.SelectSingleNode("//nCFe").ToString
        valorBruto = navegador.SelectSingleNode("//vCFe").ToString
        QrCode = navegador.SelectSingleNode("//assinaturaQRCODE").ToString


        ' This fixed file is overwritten by every call, and its folder must exist beforehand.
        Dim objWrite As New StreamWriter("C:\Taltedex_\Sat\Xml\SatVerDadosCupom.xml")
        objWrite.WriteLine(xmlRetornoTexto)
        objWrite.Close()


        Dim xmlDoc As XmlDocument
        xmlDoc = New XmlDocument()
        xmlDoc.Load("C:\Taltedex_\Sat\Xml\SatVerDadosCupom.xml")

        Dim chave As String = ""
        ' The outer loop runs only when the root element is CFe, otherwise chave stays empty. The
        ' inner loop keeps the Id of the last infCFe.
        For Each row As XmlNode In xmlDoc.SelectNodes("CFe")
            '//lista os documentos
            For Each NewRow As XmlNode In xmlDoc.SelectNodes("/CFe/infCFe")
                ' lista novo curso  
                chave = NewRow.Attributes("Id").Value
            Next
        Next

        ' The comma form is read with pt-BR's decimal comma, whatever the machine's culture. With
        ' ValorVlTroco fixed at 0, SubTotal is just vCFe.
        valorBruto = Replace(valorBruto, ".", ",")
        SubTotal = Double.Parse(valorBruto, New Globalization.CultureInfo("pt-BR")) + CDbl(ValorVlTroco)
        Dim StatusRetorno As String = "Confirmada"
        ' When the key is reported, the call returns False before generating an ID or touching the
        ' table.
        If Consultar_Xml_Cupom(chave) = True Then
            Return False
        End If
        ' Must run before the parameters are filled, since Codigo_Id_Unico is read for @IdUnica.
        gerar_Id_Unica("tblRetornoSatXml")
        Dim DataHoraCompleta As String = ""
        Dim DataConfirmacao As String = ""
        ' An empty Data_Venda uses the current moment. Otherwise the receipt's dEmi and hEmi are
        ' used. For example, an hEmi of 83000 gives a DataHoraCompleta of the yyyyMMdd digits
        ' followed by " 08:30:00", and DataConfirmacao becomes yyyy-MM-dd.
        If Data_Venda = "" Then
            DataHoraCompleta = DataHoraAtualizacao
            DataConfirmacao = DataAtualiza
        Else
            Dim AnoCupom As String = Data_Emi.Substring(0, 4)
            Dim MesCupom As String = Data_Emi.Substring(4, 2)
            Dim DiaCupom As String = Data_Emi.Substring(6, 2)
            DataHoraCompleta = AnoCupom & MesCupom & DiaCupom & " " & Hora_Emi.ToString("00:00:00")
            DataConfirmacao = AnoCupom & "-" & MesCupom & "-" & DiaCupom
        End If
        If codigoVenda = "" Then
            codigoVenda = "000"
        End If
        'Registrar Historio se Inserido da DB--->
        strCmdSalvar_xmlRetorn = ("INSERT INTO tblRetornoSatXml (A.NumeroExtrato, A.ChaveConsulta, A.ValorCupom,
        A.XmlRetorno, A.Situacao, A.DataConfirmacao, A.CodigoVenda, A.QrCold,CpfCnpj,A.IdUnica, A.NomePc,
        A.DataHoraAtualizacao) 
        values (@NumeroExtrato, @ChaveConsulta, @ValorCupom, 
        @XmlRetorno, @Situacao, @DataConfirmacao, @CodigoVenda,
        @QrCold, @CpfCnpj, @IdUnica, @NomePc,
        @DataHoraAtualizacao)")


        'Salva Xml
        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", numeroExtrato)
        Cmd_xmlRetorn.Parameters.AddWithValue("@ChaveConsulta", chave)
        ' SubTotal is converted to text in the current culture. A pt-BR "7,9" becomes "7.9", and a
        ' text that already has a point passes through unchanged.
        Cmd_xmlRetorn.Parameters.AddWithValue("@ValorCupom", Replace(SubTotal, ",", "."))
        Cmd_xmlRetorn.Parameters.AddWithValue("@XmlRetorno", xmlRetornoTexto)
        Cmd_xmlRetorn.Parameters.AddWithValue("@Situacao", StatusRetorno)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", DataConfirmacao)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", codigoVenda & "")
        Cmd_xmlRetorn.Parameters.AddWithValue("@QrCold", QrCode)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CpfCnpj", "")
        Cmd_xmlRetorn.Parameters.AddWithValue("@IdUnica", Codigo_Id_Unico & "")
        Cmd_xmlRetorn.Parameters.AddWithValue("@NomePc", IncluirNomePc & "")
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraCompleta)
        Try
            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            ' Reached only when opening the connection or executing the INSERT fails. The failure
            ' is logged, Form1.pararApp runs, and the function returns False.
            Ultima_Falha_Sat("Falha ao Ler_Lote_XML.", "FormXMLSatPendente") : Form1.pararApp()
            Return False
        Finally
            ' Executes after success or failure alike, so every call releases its connection.
            con_xmlRetorn.Dispose() : con_xmlRetorn.Dispose()
        End Try

    End Function

End Module
End Namespace
