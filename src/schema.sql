CREATE TABLE sydetor_Parametros (
    id_parametro INTEGER PRIMARY KEY,
    fantasia TEXT, nome TEXT, cnpj TEXT, licenca TEXT, incr_estadual TEXT, inscr_municipal TEXT, cep TEXT,
    logradouro TEXT, numero TEXT, complemento TEXT, bairro TEXT, cidade TEXT, uf TEXT
);
CREATE TABLE sydetor_Entradas (id_entrada INTEGER PRIMARY KEY, imprimir INTEGER NOT NULL DEFAULT 1);
CREATE TABLE sydetor_SaidasAtendimentos (id_saida_atendimento INTEGER PRIMARY KEY, imprimir INTEGER NOT NULL DEFAULT 1);
CREATE VIEW vw_Sydetor_Entradas AS SELECT id_entrada AS Ticket FROM sydetor_Entradas;
CREATE VIEW vw_Sydetor_Saidas AS SELECT id_saida_atendimento AS Ticket FROM sydetor_SaidasAtendimentos;
