DROP TABLE tblConfiguracaoAcai
DROP TABLE tblConfiguracaoterminal
DROP TABLE tblIBPT
DROP TABLE tblCFOP
DROP TABLE tblIBGE
DROP TABLE tblSatCodigoMansagem
ALTER TABLE tblGrupoProduto DROP COLUMN Impressora
ALTER TABLE tblGrupoProduto DROP COLUMN ModeloImpressora
ALTER TABLE tblGrupoProduto ADD Impressora nvarchar(50)
ALTER TABLE tblProdVendido DROP COLUMN ValorTotal
ALTER TABLE tblCadastroCaixa DROP COLUMN NomePc
ALTER TABLE tblCadastroCaixa ADD NomePc nvarchar(20)
ALTER TABLE tblCadastroCaixa DROP COLUMN Serie
ALTER TABLE tblCadastroCaixa ADD Serie varchar(10)
ALTER TABLE tblCadastroCaixa DROP COLUMN Ativo
ALTER TABLE tblCadastroCaixa ADD Ativo int
ALTER TABLE tblAberturaCaixa DROP COLUMN HoraAbertura
ALTER TABLE tblAberturaCaixa ADD HoraAbertura time(0)
ALTER TABLE tblCortesia DROP COLUMN Telefone
INSERT INTO tblGrupoProduto (Cod, GrupoPrduto, Impressora) VALUES (1, 'Bebidas', 'Cozinha')
INSERT INTO tblGrupoProduto (Cod, GrupoPrduto, Impressora) VALUES (2, 'Lanches', NULL)
INSERT INTO tblProdVendido (CodigoVenda, DescProduto) VALUES (10, 'Suco')
INSERT INTO tblProdVendido (CodigoVenda, DescProduto) VALUES (NULL, 'Perdido')
INSERT INTO tblAberturaCaixa (NumeroPcTerminal, DataAbertura, HoraAbertura) VALUES ('PC1', '2017-03-01', '08:30:00')
INSERT INTO tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, NomePc, Serie, Ativo) VALUES ('7', 'PC1', 'CAIXA ANTIGO', 'S1', 1)
INSERT INTO tblSoftwereHouse (RasaoSocial) VALUES ('ANTIGA')
INSERT INTO tblCortesia (CodigoCliente, NomeCliente) VALUES (NULL, 'Maria')
