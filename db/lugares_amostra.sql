-- Sample reference data for lugares.sql (no job writes it): the coop SA with its registration
-- data, two service areas with their polygons (squares in the city of São Paulo), the coop's app
-- parameters and restrictions, and two radio-taxi companies. Loaded again on every start; rows
-- that are there already are kept.

INSERT IGNORE INTO Pessoa_Juridica (PessoaJuridicaID, RazaoSocial, NomeFantasia, InscMunicipal, InscEstadual, CNPJ,
  Endereco, Numero, Complemento, Bairro, Cidade, Estado, CEP, Email)
VALUES (9001, 'Cooperativa Amostra de Táxi Ltda', 'Táxi Amostra', '1234567', '7654321', '00.000.000/0001-00',
  'Avenida Paulista', '1000', 'sala 1', 'Bela Vista', 'São Paulo', 'SP', '01310-100', 'contato@amostra.local');

INSERT IGNORE INTO Cooperativa (CodigoSS, NomeFantasia, Telefone1, Telefone2, Active, Cadastro_Empresa, PessoaJuridicaID)
VALUES ('SA', 'Táxi Amostra', '1130000000', '1130000001', 1, 'Cadastre sua empresa: contato@amostra.local', 9001);

-- Areas: CENTRO (lat -23.58..-23.52, lng -46.66..-46.60) and SUL (lat -23.66..-23.60, lng -46.70..-46.60).
INSERT IGNORE INTO Area (PaID, PA, Label, LineColor, FillColor) VALUES
  (9001, 'CENTRO', 'Centro', '#0000FF', '#0000FF'),
  (9002, 'SUL', 'Zona Sul', '#00FF00', '#00FF00');

INSERT IGNORE INTO Poligono (PoliID, PaID, PontoID, Latitude, Longitude) VALUES
  (90011, 9001, 1, -23.52, -46.66), (90012, 9001, 2, -23.52, -46.60), (90013, 9001, 3, -23.58, -46.60), (90014, 9001, 4, -23.58, -46.66),
  (90021, 9002, 1, -23.60, -46.70), (90022, 9002, 2, -23.60, -46.60), (90023, 9002, 3, -23.66, -46.60), (90024, 9002, 4, -23.66, -46.70);

-- App parameters: coop-wide (PaID 0) and for CENTRO.
INSERT IGNORE INTO Cooperativa_Parametro (CodGarnevio, PaID, Parametros, MinCarYear) VALUES
  ('SA', 0, 'ShowPrice=1;ShowDriverPhone=0', 2012),
  ('SA', 9001, 'ShowPrice=1;ShowDriverPhone=1', 2015);

INSERT IGNORE INTO Cooperativa_Restricao (RestricaoID, CodGarnevio, PaID, LanguageTag, Nome, Restricao) VALUES
  (9001, 'SA', 0, '', 'Animais', 'Animais somente em caixa de transporte');

INSERT IGNORE INTO Radio (RadioID, CodGarnevio, PaID, Numero, Nome, Ativo) VALUES
  (9001, 'SA', 0, 11, 'Rádio Táxi Amostra', 1),
  (9002, 'SA', 9002, 22, 'Rádio Táxi Sul', 1);
