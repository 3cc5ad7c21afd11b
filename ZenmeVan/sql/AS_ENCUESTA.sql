-- AS_ENCUESTA: tables, views and stored procedures that ZenmeVan (ZenmeVan/src) and its
-- framework brasaRio (brasaRio/src) call through the SQL Server stand-in in stubs/SqlServer.
-- MariaDB SQL, loaded by scripts/database.sh into an empty database:
--     mariadb AS_ENCUESTA < ZenmeVan/sql/AS_ENCUESTA.sql
-- Per table: TABLE_SPI (insert, new key in OUT IDNew), TABLE_SPU and TABLE_SPD (by Identifier) and
-- TABLE_SPS (rows for an identifier list such as "7,12,"; a collection's rows are selected by the
-- container key and return it as Container). Inside the procedures a parameter shadows a column of
-- the same name, so every column is qualified with its table name or an alias.

SET NAMES utf8mb4;

-- ---------------------------------------------------------------------------------------------
-- Tables
-- ---------------------------------------------------------------------------------------------

CREATE TABLE IDIOMA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Idioma VARCHAR(50),
  Cultura VARCHAR(5)
);

CREATE TABLE CONTACTO (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Nombre VARCHAR(100),
  Usuario VARCHAR(20),
  contrasenya VARCHAR(20),
  email VARCHAR(100),
  IDIdioma INT,
  IdentCliente INT
);

CREATE TABLE PUBLICADOR (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Nombre VARCHAR(50),
  Apellidos VARCHAR(100),
  email VARCHAR(100),
  Empresa VARCHAR(100),
  Cargo VARCHAR(100),
  Activo TINYINT(1),
  IDIdioma INT,
  Tipo TINYINT UNSIGNED,
  IdentAddS INT,
  Password VARCHAR(20),
  Registrado TINYINT(1),
  MailHost VARCHAR(255),
  MailPort INT,
  MailUser VARCHAR(255),
  MailPassword VARCHAR(255)
);

CREATE TABLE FORMULARIOENCUESTAESTADO (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Estado VARCHAR(50)
);

CREATE TABLE FORMULARIOENCUESTATIPO (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Descripcion VARCHAR(50)
);

CREATE TABLE FORMULARIOENCUESTA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Destino TINYINT UNSIGNED,
  FPublicacion DATETIME,
  IDEstado INT,
  Observaciones VARCHAR(255),
  Plantilla TINYINT(1),
  IdentCliente INT,
  FInicio DATETIME,
  FFin DATETIME,
  IDPublicador INT,
  IDTipo INT,
  NombreFormulario VARCHAR(100),
  PWeb TINYINT(1)
);

CREATE TABLE FORMULARIOENCUESTAIDIOMA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuesta INT,
  IDIdioma INT
);

CREATE TABLE FORMULARIOENCUESTATRADUCCION (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuesta INT,
  IDIdioma INT,
  Nombre VARCHAR(255),
  Descripcion VARCHAR(500),
  MensajeFin VARCHAR(500)
);

CREATE TABLE FORMULARIOENCUESTACONTACTO (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuesta INT,
  IDContacto INT
);

CREATE TABLE FORMULARIOENCUESTACUESTION (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuesta INT,
  Requerida TINYINT(1),
  Tipo TINYINT UNSIGNED,
  Orden INT,
  IdentCliente INT,
  OtroValor TINYINT(1)
);

CREATE TABLE FORMULARIOENCUESTACUESTIONIDIOMA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuestaCuestion INT,
  IDIdioma INT,
  Texto VARCHAR(255),
  Observaciones VARCHAR(500)
);

CREATE TABLE FORMULARIOENCUESTACUESTIONVALOR (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuestaCuestion INT,
  Valor VARCHAR(255),
  Orden INT,
  ValorPredeterminado TINYINT(1),
  OtroValor TINYINT(1),
  IdentCliente INT
);

CREATE TABLE FORMULARIOENCUESTACUESTIONVALORIDIOMA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDFormularioEncuestaCuestionValor INT,
  IDIdioma INT,
  TextoValor VARCHAR(255)
);

CREATE TABLE ENCUESTA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  Fecha DATETIME,
  Origen TINYINT UNSIGNED,
  IDFormulario INT,
  IDContacto INT,
  CulturaIdioma VARCHAR(5)
);

CREATE TABLE ENCUESTARESPUESTA (
  Identifier INT AUTO_INCREMENT PRIMARY KEY,
  IDEncuesta INT,
  IDCuestion INT,
  Respuesta VARCHAR(255),
  IDValor INT,
  OtroValor TINYINT(1)
);

-- Rows named by the enums cFormularioEncuestaEstado.enumIDEstado and
-- cFormularioEncuestaTipo.enumIDTipos.
INSERT INTO FORMULARIOENCUESTAESTADO (Identifier, Estado) VALUES
  (1, 'En edición'),
  (2, 'Listo para introducir encuestas'),
  (3, 'Finalizada');
INSERT INTO FORMULARIOENCUESTATIPO (Identifier, Descripcion) VALUES
  (1, 'Anónima');

-- ---------------------------------------------------------------------------------------------
-- Views read by the FindSqlCommand functions ("SELECT  * FROM X_VF")
-- ---------------------------------------------------------------------------------------------

CREATE VIEW IDIOMA_VF AS
  SELECT i.Identifier, i.Idioma, i.Cultura FROM IDIOMA i;

CREATE VIEW CONTACTO_VF AS
  SELECT c.Identifier, c.Nombre, c.Usuario, c.email FROM CONTACTO c;

CREATE VIEW PUBLICADOR_VF AS
  SELECT p.Identifier, p.Nombre, p.Apellidos, p.email, p.Empresa, p.Cargo, p.Activo
  FROM PUBLICADOR p;

CREATE VIEW FORMULARIOENCUESTAESTADO_VF AS
  SELECT e.Identifier, e.Estado FROM FORMULARIOENCUESTAESTADO e;

CREATE VIEW FORMULARIOENCUESTATIPO_VF AS
  SELECT t.Identifier, t.Descripcion FROM FORMULARIOENCUESTATIPO t;

CREATE VIEW FORMULARIOENCUESTA_VF AS
  SELECT f.Identifier, f.NombreFormulario, e.Estado, t.Descripcion AS Tipo, f.FInicio, f.FFin,
         f.FPublicacion, f.Observaciones, f.IDPublicador
  FROM FORMULARIOENCUESTA f
  LEFT JOIN FORMULARIOENCUESTAESTADO e ON e.Identifier = f.IDEstado
  LEFT JOIN FORMULARIOENCUESTATIPO t ON t.Identifier = f.IDTipo;

CREATE VIEW ENCUESTA_VF AS
  SELECT en.Identifier, en.Fecha, f.NombreFormulario, c.Nombre AS Contacto, en.CulturaIdioma,
         en.Origen, en.IDFormulario
  FROM ENCUESTA en
  LEFT JOIN FORMULARIOENCUESTA f ON f.Identifier = en.IDFormulario
  LEFT JOIN CONTACTO c ON c.Identifier = en.IDContacto;

DELIMITER //

-- ---------------------------------------------------------------------------------------------
-- IDIOMA (cIdioma, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE IDIOMA_SPI(OUT IDNew INT, IN Idioma VARCHAR(50), IN Cultura VARCHAR(5))
BEGIN
  INSERT INTO IDIOMA (Idioma, Cultura) VALUES (Idioma, Cultura);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE IDIOMA_SPU(IN Identifier INT, IN Idioma VARCHAR(50), IN Cultura VARCHAR(5))
BEGIN
  UPDATE IDIOMA SET IDIOMA.Idioma = Idioma, IDIOMA.Cultura = Cultura
  WHERE IDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE IDIOMA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM IDIOMA WHERE IDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE IDIOMA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Idioma, t.Cultura
  FROM IDIOMA t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- CONTACTO (cContacto, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE CONTACTO_SPI(OUT IDNew INT, IN Nombre VARCHAR(100), IN Usuario VARCHAR(20),
  IN contrasenya VARCHAR(20), IN email VARCHAR(100), IN IDIdioma INT, IN IdentCliente INT)
BEGIN
  INSERT INTO CONTACTO (Nombre, Usuario, contrasenya, email, IDIdioma, IdentCliente)
  VALUES (Nombre, Usuario, contrasenya, email, IDIdioma, IdentCliente);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE CONTACTO_SPU(IN Identifier INT, IN Nombre VARCHAR(100), IN Usuario VARCHAR(20),
  IN contrasenya VARCHAR(20), IN email VARCHAR(100), IN IDIdioma INT, IN IdentCliente INT)
BEGIN
  UPDATE CONTACTO SET CONTACTO.Nombre = Nombre, CONTACTO.Usuario = Usuario,
    CONTACTO.contrasenya = contrasenya, CONTACTO.email = email, CONTACTO.IDIdioma = IDIdioma,
    CONTACTO.IdentCliente = IdentCliente
  WHERE CONTACTO.Identifier = Identifier;
END //

CREATE PROCEDURE CONTACTO_SPD(IN Identifier INT)
BEGIN
  DELETE FROM CONTACTO WHERE CONTACTO.Identifier = Identifier;
END //

CREATE PROCEDURE CONTACTO_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Nombre, t.Usuario, t.contrasenya, t.email, t.IDIdioma, t.IdentCliente
  FROM CONTACTO t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- PUBLICADOR (cPublicador, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE PUBLICADOR_SPI(OUT IDNew INT, IN Nombre VARCHAR(50), IN Apellidos VARCHAR(100),
  IN email VARCHAR(100), IN Empresa VARCHAR(100), IN Cargo VARCHAR(100), IN Activo TINYINT(1),
  IN IDIdioma INT, IN Tipo TINYINT UNSIGNED, IN IdentAddS INT, IN Password VARCHAR(20),
  IN Registrado TINYINT(1), IN MailHost VARCHAR(255), IN MailPort INT, IN MailUser VARCHAR(255),
  IN MailPassword VARCHAR(255))
BEGIN
  INSERT INTO PUBLICADOR (Nombre, Apellidos, email, Empresa, Cargo, Activo, IDIdioma, Tipo,
    IdentAddS, Password, Registrado, MailHost, MailPort, MailUser, MailPassword)
  VALUES (Nombre, Apellidos, email, Empresa, Cargo, Activo, IDIdioma, Tipo,
    IdentAddS, Password, Registrado, MailHost, MailPort, MailUser, MailPassword);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE PUBLICADOR_SPU(IN Identifier INT, IN Nombre VARCHAR(50), IN Apellidos VARCHAR(100),
  IN email VARCHAR(100), IN Empresa VARCHAR(100), IN Cargo VARCHAR(100), IN Activo TINYINT(1),
  IN IDIdioma INT, IN Tipo TINYINT UNSIGNED, IN IdentAddS INT, IN Password VARCHAR(20),
  IN Registrado TINYINT(1), IN MailHost VARCHAR(255), IN MailPort INT, IN MailUser VARCHAR(255),
  IN MailPassword VARCHAR(255))
BEGIN
  UPDATE PUBLICADOR SET PUBLICADOR.Nombre = Nombre, PUBLICADOR.Apellidos = Apellidos,
    PUBLICADOR.email = email, PUBLICADOR.Empresa = Empresa, PUBLICADOR.Cargo = Cargo,
    PUBLICADOR.Activo = Activo, PUBLICADOR.IDIdioma = IDIdioma, PUBLICADOR.Tipo = Tipo,
    PUBLICADOR.IdentAddS = IdentAddS, PUBLICADOR.Password = Password,
    PUBLICADOR.Registrado = Registrado, PUBLICADOR.MailHost = MailHost,
    PUBLICADOR.MailPort = MailPort, PUBLICADOR.MailUser = MailUser,
    PUBLICADOR.MailPassword = MailPassword
  WHERE PUBLICADOR.Identifier = Identifier;
END //

CREATE PROCEDURE PUBLICADOR_SPD(IN Identifier INT)
BEGIN
  DELETE FROM PUBLICADOR WHERE PUBLICADOR.Identifier = Identifier;
END //

CREATE PROCEDURE PUBLICADOR_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Nombre, t.Apellidos, t.email, t.Empresa, t.Cargo, t.Activo, t.IDIdioma,
         t.Tipo, t.IdentAddS, t.Password, t.Registrado, t.MailHost, t.MailPort, t.MailUser,
         t.MailPassword
  FROM PUBLICADOR t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTAESTADO (cFormularioEncuestaEstado, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTAESTADO_SPI(OUT IDNew INT, IN Estado VARCHAR(50))
BEGIN
  INSERT INTO FORMULARIOENCUESTAESTADO (Estado) VALUES (Estado);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTAESTADO_SPU(IN Identifier INT, IN Estado VARCHAR(50))
BEGIN
  UPDATE FORMULARIOENCUESTAESTADO SET FORMULARIOENCUESTAESTADO.Estado = Estado
  WHERE FORMULARIOENCUESTAESTADO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTAESTADO_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTAESTADO WHERE FORMULARIOENCUESTAESTADO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTAESTADO_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Estado
  FROM FORMULARIOENCUESTAESTADO t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTATIPO (cFormularioEncuestaTipo, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTATIPO_SPI(OUT IDNew INT, IN Descripcion VARCHAR(50))
BEGIN
  INSERT INTO FORMULARIOENCUESTATIPO (Descripcion) VALUES (Descripcion);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTATIPO_SPU(IN Identifier INT, IN Descripcion VARCHAR(50))
BEGIN
  UPDATE FORMULARIOENCUESTATIPO SET FORMULARIOENCUESTATIPO.Descripcion = Descripcion
  WHERE FORMULARIOENCUESTATIPO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTATIPO_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTATIPO WHERE FORMULARIOENCUESTATIPO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTATIPO_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Descripcion
  FROM FORMULARIOENCUESTATIPO t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTA (cFormularioEncuesta, master). The update leaves IDEstado out; the state is
-- changed by FORMULARIOENCUESTA_SETESTADO_SPP.
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTA_SPI(OUT IDNew INT, IN Destino TINYINT UNSIGNED,
  IN FPublicacion DATETIME, IN IDEstado INT, IN Observaciones VARCHAR(255), IN Plantilla TINYINT(1),
  IN IdentCliente INT, IN FInicio DATETIME, IN FFin DATETIME, IN IDPublicador INT, IN IDTipo INT,
  IN NombreFormulario VARCHAR(100), IN PWeb TINYINT(1))
BEGIN
  INSERT INTO FORMULARIOENCUESTA (Destino, FPublicacion, IDEstado, Observaciones, Plantilla,
    IdentCliente, FInicio, FFin, IDPublicador, IDTipo, NombreFormulario, PWeb)
  VALUES (Destino, FPublicacion, IDEstado, Observaciones, Plantilla,
    IdentCliente, FInicio, FFin, IDPublicador, IDTipo, NombreFormulario, PWeb);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTA_SPU(IN Identifier INT, IN Destino TINYINT UNSIGNED,
  IN FPublicacion DATETIME, IN Observaciones VARCHAR(255), IN Plantilla TINYINT(1),
  IN IdentCliente INT, IN FInicio DATETIME, IN FFin DATETIME, IN IDPublicador INT, IN IDTipo INT,
  IN NombreFormulario VARCHAR(100), IN PWeb TINYINT(1))
BEGIN
  UPDATE FORMULARIOENCUESTA SET FORMULARIOENCUESTA.Destino = Destino,
    FORMULARIOENCUESTA.FPublicacion = FPublicacion,
    FORMULARIOENCUESTA.Observaciones = Observaciones, FORMULARIOENCUESTA.Plantilla = Plantilla,
    FORMULARIOENCUESTA.IdentCliente = IdentCliente, FORMULARIOENCUESTA.FInicio = FInicio,
    FORMULARIOENCUESTA.FFin = FFin, FORMULARIOENCUESTA.IDPublicador = IDPublicador,
    FORMULARIOENCUESTA.IDTipo = IDTipo, FORMULARIOENCUESTA.NombreFormulario = NombreFormulario,
    FORMULARIOENCUESTA.PWeb = PWeb
  WHERE FORMULARIOENCUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTA WHERE FORMULARIOENCUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Destino, t.FPublicacion, t.IDEstado, t.Observaciones, t.Plantilla,
         t.IdentCliente, t.FInicio, t.FFin, t.IDPublicador, t.IDTipo, t.NombreFormulario, t.PWeb
  FROM FORMULARIOENCUESTA t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTAIDIOMA (cFormularioEncuestaIdioma in cCollectionFormularioEncuestaIdioma;
-- container: the form, column IDFormularioEncuesta)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTAIDIOMA_SPI(OUT IDNew INT, IN IDContainer INT, IN IDIdioma INT)
BEGIN
  INSERT INTO FORMULARIOENCUESTAIDIOMA (IDFormularioEncuesta, IDIdioma)
  VALUES (IDContainer, IDIdioma);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTAIDIOMA_SPU(IN Identifier INT, IN IDIdioma INT)
BEGIN
  UPDATE FORMULARIOENCUESTAIDIOMA SET FORMULARIOENCUESTAIDIOMA.IDIdioma = IDIdioma
  WHERE FORMULARIOENCUESTAIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTAIDIOMA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTAIDIOMA WHERE FORMULARIOENCUESTAIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTAIDIOMA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuesta AS Container, t.IDIdioma
  FROM FORMULARIOENCUESTAIDIOMA t WHERE FIND_IN_SET(t.IDFormularioEncuesta, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTATRADUCCION (cFormularioEncuestaTraduccion; container: the form)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTATRADUCCION_SPI(OUT IDNew INT, IN IDContainer INT,
  IN IDIdioma INT, IN Nombre VARCHAR(255), IN Descripcion VARCHAR(500), IN MensajeFin VARCHAR(500))
BEGIN
  INSERT INTO FORMULARIOENCUESTATRADUCCION (IDFormularioEncuesta, IDIdioma, Nombre, Descripcion,
    MensajeFin)
  VALUES (IDContainer, IDIdioma, Nombre, Descripcion, MensajeFin);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTATRADUCCION_SPU(IN Identifier INT, IN IDIdioma INT,
  IN Nombre VARCHAR(255), IN Descripcion VARCHAR(500), IN MensajeFin VARCHAR(500))
BEGIN
  UPDATE FORMULARIOENCUESTATRADUCCION SET FORMULARIOENCUESTATRADUCCION.IDIdioma = IDIdioma,
    FORMULARIOENCUESTATRADUCCION.Nombre = Nombre,
    FORMULARIOENCUESTATRADUCCION.Descripcion = Descripcion,
    FORMULARIOENCUESTATRADUCCION.MensajeFin = MensajeFin
  WHERE FORMULARIOENCUESTATRADUCCION.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTATRADUCCION_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTATRADUCCION
  WHERE FORMULARIOENCUESTATRADUCCION.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTATRADUCCION_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuesta AS Container, t.IDIdioma, t.Nombre, t.Descripcion,
         t.MensajeFin
  FROM FORMULARIOENCUESTATRADUCCION t WHERE FIND_IN_SET(t.IDFormularioEncuesta, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTACONTACTO (cFormularioEncuestaContacto; container: the form)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTACONTACTO_SPI(OUT IDNew INT, IN IDContainer INT,
  IN IDContacto INT)
BEGIN
  INSERT INTO FORMULARIOENCUESTACONTACTO (IDFormularioEncuesta, IDContacto)
  VALUES (IDContainer, IDContacto);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTACONTACTO_SPU(IN Identifier INT, IN IDContacto INT)
BEGIN
  UPDATE FORMULARIOENCUESTACONTACTO SET FORMULARIOENCUESTACONTACTO.IDContacto = IDContacto
  WHERE FORMULARIOENCUESTACONTACTO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACONTACTO_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTACONTACTO WHERE FORMULARIOENCUESTACONTACTO.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACONTACTO_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuesta AS Container, t.IDContacto
  FROM FORMULARIOENCUESTACONTACTO t WHERE FIND_IN_SET(t.IDFormularioEncuesta, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTACUESTION (cFormularioEncuestaCuestion; container: the form)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTACUESTION_SPI(OUT IDNew INT, IN IDContainer INT,
  IN Requerida TINYINT(1), IN Tipo TINYINT UNSIGNED, IN Orden INT, IN IdentCliente INT,
  IN OtroValor TINYINT(1))
BEGIN
  INSERT INTO FORMULARIOENCUESTACUESTION (IDFormularioEncuesta, Requerida, Tipo, Orden,
    IdentCliente, OtroValor)
  VALUES (IDContainer, Requerida, Tipo, Orden, IdentCliente, OtroValor);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTION_SPU(IN Identifier INT, IN Requerida TINYINT(1),
  IN Tipo TINYINT UNSIGNED, IN Orden INT, IN IdentCliente INT, IN OtroValor TINYINT(1))
BEGIN
  UPDATE FORMULARIOENCUESTACUESTION SET FORMULARIOENCUESTACUESTION.Requerida = Requerida,
    FORMULARIOENCUESTACUESTION.Tipo = Tipo, FORMULARIOENCUESTACUESTION.Orden = Orden,
    FORMULARIOENCUESTACUESTION.IdentCliente = IdentCliente,
    FORMULARIOENCUESTACUESTION.OtroValor = OtroValor
  WHERE FORMULARIOENCUESTACUESTION.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTION_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTACUESTION WHERE FORMULARIOENCUESTACUESTION.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTION_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuesta AS Container, t.Requerida, t.Tipo, t.Orden,
         t.IdentCliente, t.OtroValor
  FROM FORMULARIOENCUESTACUESTION t WHERE FIND_IN_SET(t.IDFormularioEncuesta, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTACUESTIONIDIOMA (cFormularioEncuestaCuestionIdioma; container: the question,
-- column IDFormularioEncuestaCuestion)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONIDIOMA_SPI(OUT IDNew INT, IN IDContainer INT,
  IN IDIdioma INT, IN Texto VARCHAR(255), IN Observaciones VARCHAR(500))
BEGIN
  INSERT INTO FORMULARIOENCUESTACUESTIONIDIOMA (IDFormularioEncuestaCuestion, IDIdioma, Texto,
    Observaciones)
  VALUES (IDContainer, IDIdioma, Texto, Observaciones);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONIDIOMA_SPU(IN Identifier INT, IN IDIdioma INT,
  IN Texto VARCHAR(255), IN Observaciones VARCHAR(500))
BEGIN
  UPDATE FORMULARIOENCUESTACUESTIONIDIOMA SET FORMULARIOENCUESTACUESTIONIDIOMA.IDIdioma = IDIdioma,
    FORMULARIOENCUESTACUESTIONIDIOMA.Texto = Texto,
    FORMULARIOENCUESTACUESTIONIDIOMA.Observaciones = Observaciones
  WHERE FORMULARIOENCUESTACUESTIONIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONIDIOMA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTACUESTIONIDIOMA
  WHERE FORMULARIOENCUESTACUESTIONIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONIDIOMA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuestaCuestion AS Container, t.IDIdioma, t.Texto,
         t.Observaciones
  FROM FORMULARIOENCUESTACUESTIONIDIOMA t
  WHERE FIND_IN_SET(t.IDFormularioEncuestaCuestion, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTACUESTIONVALOR (cFormularioEncuestaCuestionValor; container: the question)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALOR_SPI(OUT IDNew INT, IN IDContainer INT,
  IN Valor VARCHAR(255), IN Orden INT, IN ValorPredeterminado TINYINT(1), IN OtroValor TINYINT(1),
  IN IdentCliente INT)
BEGIN
  INSERT INTO FORMULARIOENCUESTACUESTIONVALOR (IDFormularioEncuestaCuestion, Valor, Orden,
    ValorPredeterminado, OtroValor, IdentCliente)
  VALUES (IDContainer, Valor, Orden, ValorPredeterminado, OtroValor, IdentCliente);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALOR_SPU(IN Identifier INT, IN Valor VARCHAR(255),
  IN Orden INT, IN ValorPredeterminado TINYINT(1), IN OtroValor TINYINT(1), IN IdentCliente INT)
BEGIN
  UPDATE FORMULARIOENCUESTACUESTIONVALOR SET FORMULARIOENCUESTACUESTIONVALOR.Valor = Valor,
    FORMULARIOENCUESTACUESTIONVALOR.Orden = Orden,
    FORMULARIOENCUESTACUESTIONVALOR.ValorPredeterminado = ValorPredeterminado,
    FORMULARIOENCUESTACUESTIONVALOR.OtroValor = OtroValor,
    FORMULARIOENCUESTACUESTIONVALOR.IdentCliente = IdentCliente
  WHERE FORMULARIOENCUESTACUESTIONVALOR.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALOR_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTACUESTIONVALOR
  WHERE FORMULARIOENCUESTACUESTIONVALOR.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALOR_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuestaCuestion AS Container, t.Valor, t.Orden,
         t.ValorPredeterminado, t.OtroValor, t.IdentCliente
  FROM FORMULARIOENCUESTACUESTIONVALOR t
  WHERE FIND_IN_SET(t.IDFormularioEncuestaCuestion, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- FORMULARIOENCUESTACUESTIONVALORIDIOMA (cFormularioEncuestaCuestionValorIdioma; container: the
-- value, column IDFormularioEncuestaCuestionValor)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALORIDIOMA_SPI(OUT IDNew INT, IN IDContainer INT,
  IN IDIdioma INT, IN TextoValor VARCHAR(255))
BEGIN
  INSERT INTO FORMULARIOENCUESTACUESTIONVALORIDIOMA (IDFormularioEncuestaCuestionValor, IDIdioma,
    TextoValor)
  VALUES (IDContainer, IDIdioma, TextoValor);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALORIDIOMA_SPU(IN Identifier INT, IN IDIdioma INT,
  IN TextoValor VARCHAR(255))
BEGIN
  UPDATE FORMULARIOENCUESTACUESTIONVALORIDIOMA
  SET FORMULARIOENCUESTACUESTIONVALORIDIOMA.IDIdioma = IDIdioma,
    FORMULARIOENCUESTACUESTIONVALORIDIOMA.TextoValor = TextoValor
  WHERE FORMULARIOENCUESTACUESTIONVALORIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALORIDIOMA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM FORMULARIOENCUESTACUESTIONVALORIDIOMA
  WHERE FORMULARIOENCUESTACUESTIONVALORIDIOMA.Identifier = Identifier;
END //

CREATE PROCEDURE FORMULARIOENCUESTACUESTIONVALORIDIOMA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDFormularioEncuestaCuestionValor AS Container, t.IDIdioma, t.TextoValor
  FROM FORMULARIOENCUESTACUESTIONVALORIDIOMA t
  WHERE FIND_IN_SET(t.IDFormularioEncuestaCuestionValor, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- ENCUESTA (cEncuesta, master)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE ENCUESTA_SPI(OUT IDNew INT, IN Fecha DATETIME, IN Origen TINYINT UNSIGNED,
  IN IDFormulario INT, IN IDContacto INT, IN CulturaIdioma VARCHAR(5))
BEGIN
  INSERT INTO ENCUESTA (Fecha, Origen, IDFormulario, IDContacto, CulturaIdioma)
  VALUES (Fecha, Origen, IDFormulario, IDContacto, CulturaIdioma);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE ENCUESTA_SPU(IN Identifier INT, IN Fecha DATETIME, IN Origen TINYINT UNSIGNED,
  IN IDFormulario INT, IN IDContacto INT, IN CulturaIdioma VARCHAR(5))
BEGIN
  UPDATE ENCUESTA SET ENCUESTA.Fecha = Fecha, ENCUESTA.Origen = Origen,
    ENCUESTA.IDFormulario = IDFormulario, ENCUESTA.IDContacto = IDContacto,
    ENCUESTA.CulturaIdioma = CulturaIdioma
  WHERE ENCUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE ENCUESTA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM ENCUESTA WHERE ENCUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE ENCUESTA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.Fecha, t.Origen, t.IDFormulario, t.IDContacto, t.CulturaIdioma
  FROM ENCUESTA t WHERE FIND_IN_SET(t.Identifier, SQLIDs);
END //

-- ---------------------------------------------------------------------------------------------
-- ENCUESTARESPUESTA (cEncuestaRespuesta in cCollectionEncuestaRespuesta; container: the survey,
-- column IDEncuesta)
-- ---------------------------------------------------------------------------------------------

CREATE PROCEDURE ENCUESTARESPUESTA_SPI(OUT IDNew INT, IN IDContainer INT, IN IDCuestion INT,
  IN Respuesta VARCHAR(255), IN IDValor INT, IN OtroValor TINYINT(1))
BEGIN
  INSERT INTO ENCUESTARESPUESTA (IDEncuesta, IDCuestion, Respuesta, IDValor, OtroValor)
  VALUES (IDContainer, IDCuestion, Respuesta, IDValor, OtroValor);
  SET IDNew = LAST_INSERT_ID();
END //

CREATE PROCEDURE ENCUESTARESPUESTA_SPU(IN Identifier INT, IN IDCuestion INT,
  IN Respuesta VARCHAR(255), IN IDValor INT, IN OtroValor TINYINT(1))
BEGIN
  UPDATE ENCUESTARESPUESTA SET ENCUESTARESPUESTA.IDCuestion = IDCuestion,
    ENCUESTARESPUESTA.Respuesta = Respuesta, ENCUESTARESPUESTA.IDValor = IDValor,
    ENCUESTARESPUESTA.OtroValor = OtroValor
  WHERE ENCUESTARESPUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE ENCUESTARESPUESTA_SPD(IN Identifier INT)
BEGIN
  DELETE FROM ENCUESTARESPUESTA WHERE ENCUESTARESPUESTA.Identifier = Identifier;
END //

CREATE PROCEDURE ENCUESTARESPUESTA_SPS(IN SQLIDs VARCHAR(8000))
BEGIN
  SELECT t.Identifier, t.IDEncuesta AS Container, t.IDCuestion, t.Respuesta, t.IDValor,
         t.OtroValor
  FROM ENCUESTARESPUESTA t WHERE FIND_IN_SET(t.IDEncuesta, SQLIDs)
  ORDER BY t.Identifier;
END //

-- ---------------------------------------------------------------------------------------------
-- Survey procedures
-- ---------------------------------------------------------------------------------------------

-- cFormularioEncuesta.FormulariosEncuesta: column 0 the form's id (INT), column 1 its name.
CREATE PROCEDURE FORMULARIOENCUESTA_SPC(IN IDPublicador INT)
BEGIN
  SELECT f.Identifier, f.NombreFormulario
  FROM FORMULARIOENCUESTA f
  WHERE f.IDPublicador = IDPublicador
  ORDER BY f.NombreFormulario, f.Identifier;
END //

-- cFormularioEncuesta.NumeroEncuentasIntroducidas (ExecuteScalar): the number of surveys of a
-- form.
CREATE PROCEDURE FORMULARIOENCUESTA_ENCUESTAS_SPC(IN IDFormulario INT)
BEGIN
  SELECT COUNT(*) AS NumeroEncuestas
  FROM ENCUESTA en
  WHERE en.IDFormulario = IDFormulario;
END //

-- cFormularioEncuesta.CambiarEstado.
CREATE PROCEDURE FORMULARIOENCUESTA_SETESTADO_SPP(IN Identifier INT, IN IDEstado INT)
BEGIN
  UPDATE FORMULARIOENCUESTA SET FORMULARIOENCUESTA.IDEstado = IDEstado
  WHERE FORMULARIOENCUESTA.Identifier = Identifier;
END //

-- The form's header in one language: dtsENCUESTAS.FORMULARIOENCUESTA_ENCUESTA_SPC
-- (cFormularioEncuesta.GetDatosImpresion) and dtsRESULTADOS.FORMULARIOENCUESTA
-- (cEncuesta.GetResultadosEstadisticas).
CREATE PROCEDURE FORMULARIOENCUESTA_ENCUESTA_SPC(IN IDFormularioEncuesta INT, IN IDIdioma INT)
BEGIN
  SELECT f.Identifier AS IDFormulario, f.NombreFormulario, tr.Nombre, tr.Descripcion,
         f.Observaciones, tr.MensajeFin
  FROM FORMULARIOENCUESTA f
  JOIN FORMULARIOENCUESTATRADUCCION tr
    ON tr.IDFormularioEncuesta = f.Identifier AND tr.IDIdioma = IDIdioma
  WHERE f.Identifier = IDFormularioEncuesta;
END //

-- The form's questions in one language: dtsENCUESTAS.FORMULARIOENCUESTA_PREGUNTAS_SPC
-- (cFormularioEncuesta.GetDatosImpresion, same parameters as the header).
CREATE PROCEDURE FORMULARIOENCUESTA_PREGUNTAS_SPC(IN IDFormularioEncuesta INT, IN IDIdioma INT)
BEGIN
  SELECT q.Identifier AS IDCuestion, q.Requerida, q.Tipo, q.Orden, q.OtroValor, qi.Texto,
         qi.Observaciones
  FROM FORMULARIOENCUESTACUESTION q
  JOIN FORMULARIOENCUESTACUESTIONIDIOMA qi
    ON qi.IDFormularioEncuestaCuestion = q.Identifier AND qi.IDIdioma = IDIdioma
  WHERE q.IDFormularioEncuesta = IDFormularioEncuesta
  ORDER BY q.Orden, q.Identifier;
END //

-- The values of the form's questions in one language: dtsENCUESTAS.FORMULARIOENCUESTA_VALORES_SPC
-- (cFormularioEncuesta.GetDatosImpresion, same parameters as the header).
CREATE PROCEDURE FORMULARIOENCUESTA_VALORES_SPC(IN IDFormularioEncuesta INT, IN IDIdioma INT)
BEGIN
  SELECT q.Identifier AS IDCuestion, v.Identifier AS IDValor, v.Orden, v.OtroValor, vi.TextoValor
  FROM FORMULARIOENCUESTACUESTION q
  JOIN FORMULARIOENCUESTACUESTIONVALOR v ON v.IDFormularioEncuestaCuestion = q.Identifier
  JOIN FORMULARIOENCUESTACUESTIONVALORIDIOMA vi
    ON vi.IDFormularioEncuestaCuestionValor = v.Identifier AND vi.IDIdioma = IDIdioma
  WHERE q.IDFormularioEncuesta = IDFormularioEncuesta
  ORDER BY q.Orden, q.Identifier, v.Orden, v.Identifier;
END //

-- cEncuesta.GetResultados / GetResultadosPivot: one row per answer of the form's surveys,
-- grouped by survey (Numero_Encuesta), with the answer as text: the chosen value's text in the
-- language, or the typed text for free answers and "other value" answers. IDIdioma comes first
-- because the OleDb branch of GetResultados binds by position in that order.
CREATE PROCEDURE ENCUESTA_RESULTADOS_SPC(IN IDIdioma INT, IN IDFormularioEncuesta INT)
BEGIN
  SELECT en.Identifier AS Numero_Encuesta, en.Fecha, q.Identifier AS IDCuestion,
         q.Orden AS OrdenCuestion, qi.Texto,
         CASE WHEN r.IDValor IS NULL OR r.OtroValor = 1 THEN r.Respuesta
              ELSE vi.TextoValor END AS Respuesta
  FROM ENCUESTA en
  JOIN ENCUESTARESPUESTA r ON r.IDEncuesta = en.Identifier
  JOIN FORMULARIOENCUESTACUESTION q ON q.Identifier = r.IDCuestion
  LEFT JOIN FORMULARIOENCUESTACUESTIONIDIOMA qi
    ON qi.IDFormularioEncuestaCuestion = q.Identifier AND qi.IDIdioma = IDIdioma
  LEFT JOIN FORMULARIOENCUESTACUESTIONVALORIDIOMA vi
    ON vi.IDFormularioEncuestaCuestionValor = r.IDValor AND vi.IDIdioma = IDIdioma
  WHERE en.IDFormulario = IDFormularioEncuesta
  ORDER BY en.Identifier, q.Orden, r.Identifier;
END //

-- cEncuesta.GetResultadosEstadisticas: dtsRESULTADOS.RESULTADOSESTADISTICAS. One row per question
-- and value (NRepeticiones = answers that chose the value, including none), plus one row per
-- distinct typed answer (free-text questions and "other value" answers, in Respuesta).
-- NEncuestas = surveys of the form; Porcentaje = NRepeticiones * 100 / NEncuestas (0 when none).
CREATE PROCEDURE ENCUESTA_RESULTADOS_ESTADISTICAS_SPC(IN IDFormularioEncuesta INT, IN IDIdioma INT)
BEGIN
  SELECT s.IDCuestion, s.Orden, s.Texto, s.NRepeticiones, s.NEncuestas, s.TextoValor,
         s.Respuesta,
         CASE WHEN s.NEncuestas = 0 THEN 0
              ELSE ROUND(s.NRepeticiones * 100 / s.NEncuestas, 2) END AS Porcentaje,
         s.OtroValor, s.OrdenValor
  FROM (
    SELECT q.Identifier AS IDCuestion, q.Orden, qi.Texto,
           (SELECT COUNT(*) FROM ENCUESTARESPUESTA r JOIN ENCUESTA en ON en.Identifier = r.IDEncuesta
            WHERE r.IDValor = v.Identifier AND en.IDFormulario = IDFormularioEncuesta)
             AS NRepeticiones,
           (SELECT COUNT(*) FROM ENCUESTA en WHERE en.IDFormulario = IDFormularioEncuesta)
             AS NEncuestas,
           vi.TextoValor, CAST(NULL AS CHAR(255)) AS Respuesta, v.OtroValor, v.Orden AS OrdenValor,
           0 AS Grupo
    FROM FORMULARIOENCUESTACUESTION q
    JOIN FORMULARIOENCUESTACUESTIONIDIOMA qi
      ON qi.IDFormularioEncuestaCuestion = q.Identifier AND qi.IDIdioma = IDIdioma
    JOIN FORMULARIOENCUESTACUESTIONVALOR v ON v.IDFormularioEncuestaCuestion = q.Identifier
    LEFT JOIN FORMULARIOENCUESTACUESTIONVALORIDIOMA vi
      ON vi.IDFormularioEncuestaCuestionValor = v.Identifier AND vi.IDIdioma = IDIdioma
    WHERE q.IDFormularioEncuesta = IDFormularioEncuesta
    UNION ALL
    SELECT q.Identifier, q.Orden, qi.Texto, COUNT(*),
           (SELECT COUNT(*) FROM ENCUESTA en2 WHERE en2.IDFormulario = IDFormularioEncuesta),
           NULL, r.Respuesta, r.OtroValor, NULL, 1
    FROM ENCUESTARESPUESTA r
    JOIN ENCUESTA en ON en.Identifier = r.IDEncuesta
    JOIN FORMULARIOENCUESTACUESTION q ON q.Identifier = r.IDCuestion
    JOIN FORMULARIOENCUESTACUESTIONIDIOMA qi
      ON qi.IDFormularioEncuestaCuestion = q.Identifier AND qi.IDIdioma = IDIdioma
    WHERE en.IDFormulario = IDFormularioEncuesta
      AND (r.IDValor IS NULL OR r.OtroValor = 1)
      AND r.Respuesta IS NOT NULL
    GROUP BY q.Identifier, q.Orden, qi.Texto, r.Respuesta, r.OtroValor
  ) s
  ORDER BY s.Orden, s.IDCuestion, s.Grupo, s.OrdenValor, s.Respuesta;
END //

DELIMITER ;
