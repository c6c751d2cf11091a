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
	[Impressora] [nvarchar](50) NULL)
CREATE TABLE [dbo].[tblProdVendido](
	[cod] [int] IDENTITY(1,1) NOT NULL,
	[CodigoVenda] [int] NULL,
	[DescProduto] [nvarchar](100) NULL)
CREATE TABLE [dbo].[tblAberturaCaixa](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[NumeroPcTerminal] [nvarchar](50) NULL,
	[DataAbertura] [date] NULL,
	[CodigoCaixa] [nvarchar](max) NULL)
CREATE TABLE [dbo].[tblCadastroCaixa](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[NumCadCaixa] [nvarchar](50) NULL,
	[NumeroPcTerminal] [nvarchar](50) NULL,
	[NomePc] [nvarchar](20) NULL)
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
CREATE TABLE [dbo].[tblCortesia](
	[id] [int] IDENTITY(1,1) NOT NULL,
	[CodigoCliente] [nvarchar](50) NULL,
	[NomeCliente] [nvarchar](100) NULL)
INSERT INTO tblDadosEmpresa (CodigoEmpresa, RasaoSocial, NomeFantasia, CnpjEmpresa, IEEmpresa, EstEmpresa)
VALUES ('1', 'LOJA TESTE LTDA', 'LOJA TESTE', '11222333000144', '123456', 'SP')
INSERT INTO tblGrupoProduto (Cod, GrupoPrduto, Impressora) VALUES (1, 'Bebidas', 'Cozinha')
INSERT INTO tblGrupoProduto (Cod, GrupoPrduto, Impressora) VALUES (2, 'Lanches', NULL)
INSERT INTO tblProdVendido (CodigoVenda, DescProduto) VALUES (10, 'Suco')
INSERT INTO tblProdVendido (CodigoVenda, DescProduto) VALUES (NULL, 'Perdido')
INSERT INTO tblAberturaCaixa (NumeroPcTerminal, DataAbertura) VALUES ('PC1', '2017-03-01')
INSERT INTO tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, NomePc) VALUES ('7', 'PC1', 'CAIXA ANTIGO')
INSERT INTO tblSoftwereHouse (RasaoSocial) VALUES ('ANTIGA')
INSERT INTO tblCortesia (CodigoCliente, NomeCliente) VALUES (NULL, 'Maria')
