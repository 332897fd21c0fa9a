-- Sat BelsaRia: the tables and columns that the program's SQL names.
-- Types follow the program's use: datetime where it compares or reads dates, int/bigint where the
-- SQL counts, adds or converts, nvarchar(max) for XML and device replies, nvarchar(n) otherwise.
-- No keys, indexes or constraints: the program relies on none.

-- NumeroExtrato is int: the program stores nCFe ("000042") and FormDetalhesXML matches the
-- stored number with a bare counter (42) when it looks for gaps.
CREATE TABLE tblRetornoSatXml (
    NumeroExtrato int,
    ChaveConsulta nvarchar(100),
    ValorCupom nvarchar(50),
    XmlRetorno nvarchar(max),
    Situacao nvarchar(50),
    DataConfirmacao datetime,
    CodigoVenda nvarchar(50),
    QrCold nvarchar(max),
    CpfCnpj nvarchar(50),
    IdUnica nvarchar(50),
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime,
    chaveAcesso9 nvarchar(100)
)
GO

CREATE TABLE tblCancelamentoSatXml (
    NumeroExtrato int,
    ChaveConsulta nvarchar(100),
    ValorCupom nvarchar(50),
    XmlRetorno nvarchar(max),
    Situacao nvarchar(50),
    DataConfirmacao datetime,
    CodigoVenda nvarchar(50),
    QrCold nvarchar(max),
    CpfCnpj nvarchar(50),
    IdUnica nvarchar(50),
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime
)
GO

-- CodigoVenda is bigint here: the program compares it with CONVERT(BIGINT, @codigoVenda) and with 0.
CREATE TABLE tblSatMansagemRetorno (
    IdCod int,
    CodigoVenda bigint,
    RetornoSat nvarchar(max),
    NomeSat nvarchar(100),
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime,
    Operacao nvarchar(100)
)
GO

CREATE TABLE tblGeradoXmlVenda (
    CodigoVenda nvarchar(50),
    CodCaixa nvarchar(50),
    ValorTotal nvarchar(50),
    xmlGerado nvarchar(max),
    Cpf_Cnpj nvarchar(50),
    Sat nvarchar(50),
    Situacao nvarchar(50),
    ContadorEnvio int,
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime
)
GO

CREATE TABLE tblCupomVenda (
    CodigoVenda nvarchar(50),
    NumeroAberturaCaixa nvarchar(50),
    StatusVenda nvarchar(50),
    MotivoCancelamento nvarchar(200)
)
GO

CREATE TABLE tblAberturaCaixa (
    NumeroCaixa nvarchar(50),
    NumeroPcTerminal nvarchar(100),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblCadastroCaixa (
    NumCadCaixa nvarchar(50),
    NumeroPcTerminal nvarchar(100),
    Monitorado nvarchar(10),
    NomeSat nvarchar(100)
)
GO

CREATE TABLE tblSat (
    Codigo nvarchar(50),
    NomeSat nvarchar(100),
    NumeroSerie nvarchar(100),
    Fabricante nvarchar(100),
    SignAC nvarchar(max),
    NomeComputador nvarchar(100),
    Situacao_Conexao nvarchar(200),
    DataHoraAtualizacao datetime
)
GO

CREATE TABLE tblSoftwereHouse (
    Cod nvarchar(50),
    CnpjEmpresa nvarchar(50),
    signAC nvarchar(max)
)
GO

CREATE TABLE tblDadosEmpresa (
    CodigoEmpresa nvarchar(50),
    RasaoSocial nvarchar(200),
    NomeFantasia nvarchar(200),
    CnpjEmpresa nvarchar(50),
    IEEmpresa nvarchar(50),
    IM nvarchar(50),
    indRatISSQN nvarchar(10),
    RegimeTributario nvarchar(10),
    Endereco nvarchar(200),
    NumEmpresa nvarchar(50),
    CidEmpresa nvarchar(100),
    EstEmpresa nvarchar(50),
    CepEmpresa nvarchar(50),
    TelEmpresa nvarchar(50),
    CelEmpresa nvarchar(50),
    NomeContador nvarchar(200),
    EmailContador nvarchar(200)
)
GO

-- id is filled by the server: the program inserts rows without it and reads it back.
CREATE TABLE tblConfiguracaoSat (
    id int IDENTITY(1,1),
    Descricao nvarchar(100),
    Definicao nvarchar(max),
    Obs nvarchar(max),
    idUnica nvarchar(50),
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime
)
GO

-- Cod is int: the program computes the next code as Max(cod) + 1.
CREATE TABLE tblEmails (
    Cod int,
    Email nvarchar(200),
    Remetente nvarchar(200),
    Senha nvarchar(200),
    SmtpServerHost nvarchar(200),
    smtpServerPort nvarchar(50),
    CodUsuario nvarchar(50),
    Padrao nvarchar(50),
    IdUnica nvarchar(50),
    NomePc nvarchar(100),
    DataHoraAtualizacao datetime,
    POP_Server_Host nvarchar(200),
    POP_Server_Port nvarchar(50)
)
GO

CREATE TABLE tblCartoes (
    id int,
    NomeCartao nvarchar(100),
    TipoCartao nvarchar(50),
    vezes nvarchar(50),
    dias nvarchar(50),
    porcentagem nvarchar(50)
)
GO

CREATE TABLE tblNumeroSessao (
    id int,
    NumeroSessao nvarchar(50)
)
GO

CREATE TABLE tblProdVendido (
    CodigoVenda nvarchar(50),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblRecebimento (
    CodigoVenda nvarchar(50),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblPagamentoAntecipado (
    CodigoVenda nvarchar(50),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblPagamentoParcial (
    CodigoVenda nvarchar(50),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblContaAreceber (
    NumCupomCaixa nvarchar(50),
    Situacao nvarchar(50)
)
GO

CREATE TABLE tblRecebimentoCartoes (
    CodigoVenda nvarchar(50),
    Situacao nvarchar(50)
)
GO
