-- SOLRENOR, part one: users, roles, menu levels and options, BSP weeks and IATA offices.
-- Loaded in order by start.sh into the database that Web.config names.

CREATE TABLE SOLRENOR_Rol (
    id_Rol INT AUTO_INCREMENT PRIMARY KEY,
    str_Descripcion VARCHAR(50) NOT NULL,
    dt_FechaNew DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    bit_borrado BOOLEAN NOT NULL DEFAULT 0,
    bit_Activo BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE SOLRENOR_Usuario (
    id_Usuario INT AUTO_INCREMENT PRIMARY KEY,
    int_cedula INT NOT NULL,
    str_user VARCHAR(50) NOT NULL,
    str_nombre VARCHAR(100),
    str_correo VARCHAR(100),
    str_pass VARCHAR(100) NOT NULL,
    id_rol INT NOT NULL,
    dt_fecha DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

CREATE TABLE SOLRENOR_Nivel (
    int_IdNivel INT PRIMARY KEY,
    str_CodNivel VARCHAR(10) NOT NULL,
    str_DescripNivel VARCHAR(50) NOT NULL
);

CREATE TABLE SOLRENOR_Opcion (
    str_CodOpcion VARCHAR(15) PRIMARY KEY,
    str_DescripOpcion VARCHAR(50) NOT NULL,
    int_IdNivel INT NOT NULL,
    str_CodSubNivel VARCHAR(10) NOT NULL,
    str_DescripSubNivel VARCHAR(50) NOT NULL
);

CREATE TABLE SOLRENOR_RolOpcion (
    id_Rol INT NOT NULL,
    str_CodOpcion VARCHAR(15) NOT NULL,
    PRIMARY KEY (id_Rol, str_CodOpcion)
);

CREATE TABLE SOLRENOR_SemanaBSP (
    Cod_BSP_Semana VARCHAR(10) PRIMARY KEY,
    Mes VARCHAR(20) NOT NULL,
    Desde DATE NOT NULL,
    Hasta DATE NOT NULL,
    Disponible DATE NOT NULL,
    Fecha_Pago DATE NOT NULL,
    Status_File BOOLEAN NOT NULL DEFAULT 0,
    Status_Year BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE SOLRENOR_Iata (
    Codigo INT PRIMARY KEY,
    Oficina VARCHAR(50) NOT NULL
);

DELIMITER //

CREATE PROCEDURE SOLRENOR_ConsultaUsers()
BEGIN
    SELECT U.int_cedula, U.str_user, U.str_nombre AS Nombre, U.str_correo, U.str_pass, U.id_rol,
           R.str_Descripcion AS str_rol, U.dt_fecha
    FROM SOLRENOR_Usuario U LEFT JOIN SOLRENOR_Rol R ON R.id_Rol = U.id_rol
    ORDER BY U.id_Usuario;
END //

CREATE PROCEDURE SOLRENOR_InsertarUsuario(IN str_user VARCHAR(50), IN str_nombre VARCHAR(100),
    IN str_correo VARCHAR(100), IN id_rol INT, IN str_pass VARCHAR(100), IN int_cedula INT)
BEGIN
    INSERT INTO SOLRENOR_Usuario (str_user, str_nombre, str_correo, id_rol, str_pass, int_cedula)
    VALUES (str_user, str_nombre, str_correo, id_rol, str_pass, int_cedula);
END //

CREATE PROCEDURE SOLRENOR_ListRol()
BEGIN
    SELECT id_Rol, str_Descripcion, dt_FechaNew, bit_borrado, bit_Activo
    FROM SOLRENOR_Rol WHERE bit_borrado = 0 ORDER BY id_Rol;
END //

CREATE PROCEDURE SOLRENOR_ListarNivelxUsuario(IN int_Cedula INT)
BEGIN
    SELECT U.id_rol AS Id_Rol, N.int_IdNivel, N.str_DescripNivel, O.str_DescripSubNivel,
           O.str_DescripOpcion, O.str_CodOpcion, O.str_CodSubNivel, N.str_CodNivel
    FROM SOLRENOR_Usuario U
    INNER JOIN SOLRENOR_RolOpcion RO ON RO.id_Rol = U.id_rol
    INNER JOIN SOLRENOR_Opcion O ON O.str_CodOpcion = RO.str_CodOpcion
    INNER JOIN SOLRENOR_Nivel N ON N.int_IdNivel = O.int_IdNivel
    WHERE U.int_cedula = int_Cedula
    ORDER BY O.str_CodOpcion;
END //

CREATE PROCEDURE SOLRENOR_ConsultaSemana()
BEGIN
    SELECT Cod_BSP_Semana, Mes, Desde, Hasta, Disponible, Fecha_Pago, Status_File, Status_Year
    FROM SOLRENOR_SemanaBSP ORDER BY Desde;
END //

CREATE PROCEDURE SOLRENOR_ConsultaIata()
BEGIN
    SELECT Codigo, Oficina FROM SOLRENOR_Iata ORDER BY Codigo;
END //

DELIMITER ;

-- Seed data.
INSERT INTO SOLRENOR_Rol (id_Rol, str_Descripcion) VALUES
    (1, 'Administrador'), (2, 'Analista'), (3, 'Consulta');

INSERT INTO SOLRENOR_Nivel (int_IdNivel, str_CodNivel, str_DescripNivel) VALUES
    (1, 'BSP01', 'Conciliación'), (2, 'BSP02', 'Reportes'), (3, 'BSP03', 'AMEX'),
    (4, 'BSP04', 'Estadística'), (5, 'BSP05', 'Metas'), (6, 'BSP06', 'Configuración'),
    (7, 'BSP07', 'Ayuda');

INSERT INTO SOLRENOR_Opcion (str_CodOpcion, str_DescripOpcion, int_IdNivel, str_CodSubNivel, str_DescripSubNivel) VALUES
    ('OPC0101', 'Conciliar semana BSP', 1, 'BSP01-01', 'Conciliación BSP'),
    ('OPC0201', 'Reporte aerolíneas no BSP', 2, 'BSP02-01', 'Reportes GDS'),
    ('OPC0202', 'Reportes AMEX', 2, 'BSP02-02', 'Reportes AMEX'),
    ('OPC0301', 'Cargar archivos AMEX', 3, 'BSP03-01', 'Archivos AMEX'),
    ('OPC0401', 'Estadísticas', 4, 'BSP04-01', 'Estadística'),
    ('OPC0501', 'Metas', 5, 'BSP05-01', 'Metas'),
    ('OPC0601', 'Usuarios', 6, 'BSP06-01', 'Usuarios'),
    ('OPC0701', 'Ayuda', 7, 'BSP07-01', 'Ayuda');

INSERT INTO SOLRENOR_RolOpcion (id_Rol, str_CodOpcion)
    SELECT 1, str_CodOpcion FROM SOLRENOR_Opcion;
INSERT INTO SOLRENOR_RolOpcion (id_Rol, str_CodOpcion) VALUES
    (2, 'OPC0101'), (2, 'OPC0201'), (2, 'OPC0701');

-- Claves as sal:hash (PBKDF2-SHA256, 100000 rounds, see Request.HashClave): admin123 and clave456.
INSERT INTO SOLRENOR_Usuario (int_cedula, str_user, str_nombre, str_correo, str_pass, id_rol) VALUES
    (12345678, 'admin', 'Administrador del Sistema', 'admin@empresa.example', 'gXJNv2ZxdPOignFkuyp2Iw==:1IZ5pPh+RgYM+1baBZJhrYLWUtcza3rD7GAZ4X14TWE=', 1),
    (87654321, 'analista', 'Analista de Conciliación', 'analista@empresa.example', '+IePGo7OmWwyF9GYrEGFgQ==:OtYVRShMHQkQ36Q/8mfcU1i9wv+b3pRpZexOPoZVcBo=', 2);

INSERT INTO SOLRENOR_SemanaBSP (Cod_BSP_Semana, Mes, Desde, Hasta, Disponible, Fecha_Pago, Status_File, Status_Year) VALUES
    ('2026-01', 'Enero', '2026-01-01', '2026-01-07', '2026-01-09', '2026-01-15', 1, 1),
    ('2026-02', 'Enero', '2026-01-08', '2026-01-14', '2026-01-16', '2026-01-22', 1, 1),
    ('2026-03', 'Enero', '2026-01-15', '2026-01-21', '2026-01-23', '2026-01-29', 0, 1);

INSERT INTO SOLRENOR_Iata (Codigo, Oficina) VALUES
    (95512345, 'Caracas - Oficina Principal'),
    (95523456, 'Valencia'),
    (95534567, 'Maracaibo');
