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

CREATE PROCEDURE CountTiket()
BEGIN
    SELECT COALESCE(MAX(idventa), 0) + 1 AS idventa FROM ventas;
END //

CREATE PROCEDURE VerCarro()
BEGIN
    SELECT c.codigo, p.nombre, p.descripcion, c.cantidad, c.pventa, c.total
    FROM carro c JOIN productos p ON p.idproducto = c.idproducto ORDER BY c.idcarro;
END //

CREATE PROCEDURE BProduc(IN Cod VARCHAR(30))
BEGIN
    SELECT p.cod, p.nombre, p.descripcion, p.punitario, p.precioventa, p.stock, p.idproducto
    FROM productos p WHERE p.cod = Cod;
END //

CREATE PROCEDURE Icarro(IN idventa INT, IN idproducto INT, IN iduser INT, IN idcliente INT,
    IN punitario DECIMAL(10,2), IN pventa DECIMAL(10,2), IN cantidad INT, IN subtotal DECIMAL(12,2),
    IN iva DECIMAL(12,2), IN descuento DECIMAL(12,2), IN total DECIMAL(12,2), IN codigo VARCHAR(30))
BEGIN
    INSERT INTO carro (idventa, idproducto, iduser, idcliente, punitario, pventa, cantidad, subtotal, iva, descuento, total, codigo)
    VALUES (idventa, idproducto, iduser, idcliente, punitario, pventa, cantidad, subtotal, iva, descuento, total, codigo);
END //

CREATE PROCEDURE TranStockVenta(IN idproducto INT, IN cantidad INT, OUT stock INT)
BEGIN
    UPDATE productos p SET p.stock = p.stock - cantidad WHERE p.idproducto = idproducto AND p.stock >= cantidad;
    IF ROW_COUNT() = 0 THEN
        SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Stock Agotado';
    END IF;
    SELECT p.stock INTO stock FROM productos p WHERE p.idproducto = idproducto;
END //

-- The sale takes the number that CountTiket gave the cart's lines.
CREATE PROCEDURE InsertVentas(IN iduser INT, IN fecha DATETIME, IN total DECIMAL(12,2), IN tipopago CHAR(1), IN facturado INT)
BEGIN
    INSERT INTO ventas (idventa, iduser, fecha, total, tipopago, facturado)
    SELECT COALESCE(MAX(v.idventa), 0) + 1, iduser, fecha, total, tipopago, facturado FROM ventas v;
END //

CREATE PROCEDURE InsertVentaDetalle()
BEGIN
    INSERT INTO ventadetalle SELECT * FROM carro;
END //

CREATE PROCEDURE DeleteCarro()
BEGIN
    DELETE FROM carro;
END //

DELIMITER ;
