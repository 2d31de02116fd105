-- WebPdv's database in MariaDB's dialect: the tables, the rows that no page creates, and the
-- stored procedures that the pages call, their parameters named as the callers name them.

CREATE TABLE usuarios (
    iduser INT AUTO_INCREMENT PRIMARY KEY,
    nombre VARCHAR(50) NOT NULL UNIQUE,
    pass VARCHAR(50) NOT NULL,
    foto_Usuario VARCHAR(100)
);

CREATE TABLE departamentos (
    iddep INT AUTO_INCREMENT PRIMARY KEY,
    descripcion VARCHAR(50) NOT NULL
);

CREATE TABLE unidades (
    idunidad INT AUTO_INCREMENT PRIMARY KEY,
    descripcion VARCHAR(50) NOT NULL
);

CREATE TABLE productos (
    idproducto INT AUTO_INCREMENT PRIMARY KEY,
    cod VARCHAR(30) NOT NULL UNIQUE,
    nombre VARCHAR(100) NOT NULL,
    descripcion VARCHAR(200),
    iddep INT NOT NULL,
    idunidad INT NOT NULL,
    punitario DECIMAL(10,2) NOT NULL,
    precioventa DECIMAL(10,2) NOT NULL,
    stock INT NOT NULL,
    FOREIGN KEY (iddep) REFERENCES departamentos (iddep),
    FOREIGN KEY (idunidad) REFERENCES unidades (idunidad)
);

CREATE TABLE clientes (
    idcliente INT AUTO_INCREMENT PRIMARY KEY,
    nombre VARCHAR(100) NOT NULL,
    dir VARCHAR(200),
    ciudad VARCHAR(100),
    municipio VARCHAR(100),
    cp VARCHAR(10),
    rfc VARCHAR(20),
    foto VARCHAR(150)
);

CREATE TABLE ventas (
    idventa INT AUTO_INCREMENT PRIMARY KEY,
    iduser INT NOT NULL,
    fecha DATETIME NOT NULL,
    total DECIMAL(12,2) NOT NULL,
    tipopago CHAR(1) NOT NULL,
    facturado INT NOT NULL,
    FOREIGN KEY (iduser) REFERENCES usuarios (iduser)
);

-- The lines of the sale being made (carro) and those of the sales recorded (ventadetalle).
CREATE TABLE carro (
    idcarro INT AUTO_INCREMENT PRIMARY KEY,
    idventa INT NOT NULL,
    idproducto INT NOT NULL,
    iduser INT NOT NULL,
    idcliente INT NOT NULL,
    punitario DECIMAL(10,2) NOT NULL,
    pventa DECIMAL(10,2) NOT NULL,
    cantidad INT NOT NULL,
    subtotal DECIMAL(12,2) NOT NULL,
    iva DECIMAL(12,2) NOT NULL,
    descuento DECIMAL(12,2) NOT NULL,
    total DECIMAL(12,2) NOT NULL,
    codigo VARCHAR(30) NOT NULL,
    FOREIGN KEY (idproducto) REFERENCES productos (idproducto)
);

CREATE TABLE ventadetalle LIKE carro;

INSERT INTO usuarios (nombre, pass, foto_Usuario) VALUES ('admin', 'admin', 'usuario.png');
INSERT INTO departamentos (descripcion) VALUES ('Abarrotes'), ('Limpieza');
INSERT INTO unidades (descripcion) VALUES ('Pieza'), ('Kilo');

-- The warehouse grid's rows: a product each, the value of its stock (stock times unit price) ninth.
CREATE VIEW existencias AS
SELECT p.cod, p.nombre, p.descripcion, d.descripcion AS departamento, u.descripcion AS unidad,
       p.punitario, p.precioventa, p.stock, p.stock * p.punitario AS valor
FROM productos p
JOIN departamentos d ON d.iddep = p.iddep
JOIN unidades u ON u.idunidad = p.idunidad;

DELIMITER //

CREATE PROCEDURE obtenerUsuarioLogin(IN user VARCHAR(50), IN pass VARCHAR(50))
BEGIN
    SELECT * FROM usuarios u WHERE u.nombre = user AND u.pass = pass;
END //

CREATE PROCEDURE cboUnida()
BEGIN
    SELECT idunidad, descripcion FROM unidades ORDER BY idunidad;
END //

CREATE PROCEDURE cboDep()
BEGIN
    SELECT iddep, descripcion FROM departamentos ORDER BY iddep;
END //

CREATE PROCEDURE VerStock()
BEGIN
    SELECT * FROM existencias ORDER BY cod;
END //

CREATE PROCEDURE BuscaProducto(IN Cod VARCHAR(30))
BEGIN
    SELECT * FROM existencias e WHERE e.cod = Cod;
END //

CREATE PROCEDURE VerStockDep(IN iddep INT)
BEGIN
    SELECT e.* FROM existencias e JOIN productos p ON p.cod = e.cod WHERE p.iddep = iddep ORDER BY e.cod;
END //

CREATE PROCEDURE InsertProductos(IN cod VARCHAR(30), IN nombre VARCHAR(100), IN descripcion VARCHAR(200),
    IN iddep INT, IN idunidad INT, IN punitario DECIMAL(10,2), IN precioventa DECIMAL(10,2), IN stock INT)
BEGIN
    INSERT INTO productos (cod, nombre, descripcion, iddep, idunidad, punitario, precioventa, stock)
    VALUES (cod, nombre, descripcion, iddep, idunidad, punitario, precioventa, stock);
END //

CREATE PROCEDURE InserCP(IN nombre VARCHAR(100), IN dir VARCHAR(200), IN ciudad VARCHAR(100),
    IN municipio VARCHAR(100), IN cp VARCHAR(10), IN rfc VARCHAR(20), IN foto VARCHAR(150))
BEGIN
    INSERT INTO clientes (nombre, dir, ciudad, municipio, cp, rfc, foto)
    VALUES (nombre, dir, ciudad, municipio, cp, rfc, foto);
END //

DELIMITER ;
