CREATE TABLE [dbo].[tblDadosEmpresa](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[CodigoEmpresa] [nvarchar](10) NULL,
	[RasaoSocial] [nvarchar](100) NULL,
	[NomeFantasia] [nvarchar](100) NULL,
	[CnpjEmpresa] [nvarchar](20) NULL,
	[IEEmpresa] [nvarchar](20) NULL,
	[Endereco] [nvarchar](100) NULL,
	[NumEmpresa] [nvarchar](10) NULL,
	[CidEmpresa] [nvarchar](50) NULL,
	[EstEmpresa] [nvarchar](2) NULL,
	[CepEmpresa] [nvarchar](10) NULL,
	[TelEmpresa] [nvarchar](20) NULL,
	[CelEmpresa] [nvarchar](20) NULL)
CREATE TABLE [dbo].[tblGrupoProduto](
	[iD] [int] IDENTITY(0,1) NOT NULL,
	[Cod] [int] NULL,
	[GrupoPrduto] [nvarchar](max) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[Uniao] [nvarchar](10) NULL,
	[Impressora] [nvarchar](max) NULL,
	[ModeloImpressora] [nvarchar](max) NULL)
CREATE TABLE [dbo].[tblProdVendido](
	[cod] [int] IDENTITY(1,1) NOT NULL,
	[CodigoVenda] [int] NULL,
	[DescProduto] [nvarchar](100) NULL,
	[ValorTotal] [decimal](18, 2) NULL)
CREATE TABLE [dbo].[tblAberturaCaixa](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[NumeroPcTerminal] [nvarchar](50) NULL,
	[DataAbertura] [date] NULL,
	[HoraAbertura] [time](7) NULL,
	[CodigoCaixa] [nvarchar](max) NULL)
CREATE TABLE [dbo].[tblCadastroCaixa](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[NumCadCaixa] [nvarchar](50) NULL,
	[NumeroPcTerminal] [nvarchar](50) NULL,
	[NomePc] [nvarchar](50) NULL,
	[Serie] [varchar](30) NULL,
	[Ativo] [bit] NULL)
CREATE TABLE [dbo].[tblSoftwereHouse](
	[Cod] [int] IDENTITY(1,1) NOT NULL,
	[RasaoSocial] [nvarchar](100) NULL,
	[NomeFantasia] [nvarchar](100) NULL,
	[CnpjEmpresa] [nvarchar](20) NULL,
	[IEEmpresa] [nvarchar](20) NULL,
	[Email] [nvarchar](100) NULL,
	[Endereco] [nvarchar](100) NULL,
	[NumEmpresa] [nvarchar](10) NULL,
	[CidEmpresa] [nvarchar](50) NULL,
	[EstEmpresa] [nvarchar](2) NULL,
	[CepEmpresa] [nvarchar](10) NULL,
	[TelEmpresa] [nvarchar](20) NULL,
	[CelEmpresa] [nvarchar](20) NULL,
	[SiteEmpresa] [nvarchar](100) NULL)
CREATE TABLE [dbo].[tblConfiguracaoGeral](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[Descricao] [nvarchar](max) NULL,
	[Definicao] [nvarchar](max) NULL,
	[Obs] [nvarchar](max) NULL)
CREATE TABLE [dbo].[tblConfiguracaoAcai](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[Descricao] [nvarchar](max) NULL,
	[Definicao] [nvarchar](max) NULL,
	[Obs] [nvarchar](max) NULL)
CREATE TABLE [dbo].[tblConfiguracaoterminal](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[NomePc] [nvarchar](50) NULL,
	[UsarTaxaServicoTerminal] [nvarchar](10) NULL)
CREATE TABLE [dbo].[tblCortesia](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[CodigoCliente] [nvarchar](50) NULL,
	[NomeCliente] [nvarchar](100) NULL,
	[Telefone] [varchar](15) NULL)
CREATE TABLE [dbo].[tblIBPT](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[codigo] [nvarchar](50) NULL,
	[ex] [nvarchar](50) NULL,
	[tipo] [nvarchar](50) NULL,
	[descricao] [nvarchar](max) NULL,
	[nacionalfederal] [nvarchar](50) NULL,
	[importadosfederal] [nvarchar](50) NULL,
	[estadual] [nvarchar](50) NULL,
	[municipal] [nvarchar](50) NULL,
	[vigenciainicio] [nvarchar](50) NULL,
	[vigenciafim] [nvarchar](50) NULL,
	[chave] [nvarchar](50) NULL,
	[versao] [nvarchar](50) NULL,
	[fonte] [nvarchar](50) NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[Estado] [nvarchar](2) NULL)
CREATE TABLE [dbo].[tblCFOP](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[CODIGO] [nvarchar](10) NULL,
	[NUMSEQ] [nvarchar](10) NULL,
	[DESCRICAO] [nvarchar](max) NULL,
	[ENT_SAI] [nvarchar](10) NULL,
	[OPERACAO] [nvarchar](50) NULL,
	[DESCR_INT] [nvarchar](max) NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL)
CREATE TABLE [dbo].[tblIBGE](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[UF] [nvarchar](10) NULL,
	[Nome_UF] [nvarchar](50) NULL,
	[Geografica] [nvarchar](50) NULL,
	[Nome_Mesorregiao] [nvarchar](100) NULL,
	[Microrregiao_Geografica] [nvarchar](50) NULL,
	[Nome_Microrregiao] [nvarchar](100) NULL,
	[Municipio] [nvarchar](50) NULL,
	[Codigo_Municipio_Completo] [nvarchar](50) NULL,
	[Nome_Municipio] [nvarchar](100) NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL)
CREATE TABLE [dbo].[tblSatCodigoMansagem](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[Codigo] [nvarchar](10) NULL,
	[Mensagem] [nvarchar](max) NULL,
	[Descricao] [nvarchar](max) NULL)
INSERT INTO tblDadosEmpresa (CodigoEmpresa, RasaoSocial, NomeFantasia, CnpjEmpresa, IEEmpresa, EstEmpresa)
VALUES ('1', 'LOJA TESTE LTDA', 'LOJA TESTE', '11222333000144', '123456', 'SP')
