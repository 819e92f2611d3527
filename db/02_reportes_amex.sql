-- SOLRENOR, part two: the no-BSP airline report and the AMEX invoice and flyers files.

-- No-BSP report (Reportes.aspx).
CREATE TABLE Aerolineas_Comision (
    Cod_Alf_LA VARCHAR(3) PRIMARY KEY,
    Desc_LA VARCHAR(50) NOT NULL,
    NoBSP BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE Boletos_NoBSP (
    Tkt BIGINT PRIMARY KEY,
    Fecha_Emision DATE NOT NULL,
    MarketingAirline VARCHAR(3) NOT NULL,
    Tarifa DECIMAL(12,2) NOT NULL,
    Impuesto DECIMAL(12,2) NOT NULL,
    Comision DECIMAL(12,2) NOT NULL,
    Iva_Comision DECIMAL(12,2) NOT NULL,
    Ret_Iva DECIMAL(12,2) NOT NULL,
    Ret_ISLR DECIMAL(12,2) NOT NULL,
    Total_Deposito DECIMAL(12,2) NOT NULL
);

CREATE VIEW View_ReporteAerolineasNoBSP AS
    SELECT Fecha_Emision, MarketingAirline, Tkt, Tarifa, Impuesto, Comision, Iva_Comision,
           Ret_Iva, Ret_ISLR, Total_Deposito
    FROM Boletos_NoBSP;

CREATE TABLE SOLRENOR_RptNoBSP_Totales (
    id INT AUTO_INCREMENT PRIMARY KEY,
    str_PeriodoReporte VARCHAR(50),
    str_Aerolinea VARCHAR(3),
    int_Descuento DECIMAL(12,2),
    str_Observaciones VARCHAR(500),
    str_Usuario VARCHAR(50),
    bit_Status BOOLEAN,
    fec_ini DATETIME,
    fec_fin DATETIME,
    dt_Fecha DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- AMEX files (rpt_invoice.aspx).
CREATE TABLE SOLRENOR_RptAmex (
    id INT PRIMARY KEY,
    str_nombreRpt VARCHAR(50) NOT NULL
);

CREATE TABLE LVQINV (
    `1_FechaEmisionTKT` VARCHAR(100),
    `2_NroFactura` VARCHAR(100),
    `3_CampoBlanco1` VARCHAR(100),
    `4_CampoValor1` VARCHAR(100),
    `5_Localizador` VARCHAR(100),
    `6_FormaPago` VARCHAR(100),
    `7_TipoPago` VARCHAR(100),
    `8_CampoCero1` VARCHAR(100),
    `9_CodClienteDK` VARCHAR(100),
    `10_NroTKT` VARCHAR(100),
    `11_TipoConjuncion` VARCHAR(100),
    `12_NombrePasajero` VARCHAR(100),
    `13_TipoTarjeta` VARCHAR(100),
    `14_NroTarjeta` VARCHAR(100),
    `15_Reembolsado` VARCHAR(100),
    `16_CampoBlanco2` VARCHAR(100),
    `17_CampoCero2` VARCHAR(100),
    `18_CodAerolinea` VARCHAR(100),
    `19_TipoViaje` VARCHAR(100),
    `20_MontoTotalTKT` VARCHAR(100),
    `21_Tasas` VARCHAR(100),
    `22_Tarifa` VARCHAR(100),
    `23_TarifaPublicada` VARCHAR(100),
    `24_TarifaAlta` VARCHAR(100),
    `25_TarifaBaja` VARCHAR(100),
    `26_Moneda` VARCHAR(100),
    `27_Ruta` VARCHAR(100),
    `28_CampoBlanco3` VARCHAR(100),
    `29_IATA` VARCHAR(100),
    `30_IataPais` VARCHAR(100),
    `31_CodRazonAerea` VARCHAR(100),
    `32_CampoValor1_2` VARCHAR(100),
    `33_CampoA` VARCHAR(100),
    `34_CampoBlanco4` VARCHAR(100),
    `35_CampoAX` VARCHAR(100),
    `36_CampoCero3` VARCHAR(100),
    `37_FechaInicioViaje` VARCHAR(100),
    `38_CampoCero4` VARCHAR(100),
    `39_ComisionTKT` VARCHAR(100),
    `40_TipoTKT` VARCHAR(100),
    `41_FechaReserva` VARCHAR(100),
    `42_IndicadorFee` VARCHAR(100),
    `43_FeeDolares` VARCHAR(100),
    `44_IndicadorDescuento` VARCHAR(100),
    `45_DescuentoDolares` VARCHAR(100),
    `46_Telefono_G4` VARCHAR(100),
    `47_Solicitante_G5` VARCHAR(100),
    `48_Email_G3` VARCHAR(100),
    `49_Segment_G7` VARCHAR(100),
    `50_Cod_Pais_G9` VARCHAR(100),
    `51_Activity_Code_U3` VARCHAR(100),
    `52_Autorizador_U6` VARCHAR(100),
    `53_Gin_Number_U2` VARCHAR(100),
    `54_Cent_Costo_U8` VARCHAR(100),
    `55_Prop_Viaje_U4` VARCHAR(100),
    `56_Motivo_REchazoRC` VARCHAR(100),
    `57_Cliente` VARCHAR(100),
    `58_FechaFactura` VARCHAR(100),
    `59_CodIATA` VARCHAR(100),
    `60_NroFactura2` VARCHAR(100),
    `61_NombrePasajero2` VARCHAR(100),
    `62_TieneUDID` VARCHAR(100),
    `63_ContadorUDID` VARCHAR(100),
    `64_CentroCosto` VARCHAR(100),
    `65_Localizador1` VARCHAR(100)
);

CREATE TABLE LVQFLT (
    FechaEmision VARCHAR(100),
    Factura VARCHAR(100),
    CampoBlanco1 VARCHAR(100),
    Cero VARCHAR(100),
    NroSegmento VARCHAR(100),
    Origen VARCHAR(100),
    Destino VARCHAR(100),
    Aerolinea VARCHAR(100),
    Boleto VARCHAR(100),
    NumeroVuelo VARCHAR(100),
    CampoBlanco2 VARCHAR(100),
    Clase VARCHAR(100),
    FechaSalida VARCHAR(100),
    HoraSalida VARCHAR(100),
    FechaLlegada VARCHAR(100),
    formula VARCHAR(100),
    HoraLlegada VARCHAR(100),
    IATA VARCHAR(100),
    TipoViaje VARCHAR(100),
    CampoBlanco3 VARCHAR(100),
    Localizador VARCHAR(100),
    NombrePasajero VARCHAR(100)
);

-- Monthly history of the AMEX runs: who, report type (1 Invoice, 2 Flyers), when, how many rows.
CREATE TABLE AMEX_RptMensuales (
    id INT AUTO_INCREMENT PRIMARY KEY,
    Nombre_Ejecuta VARCHAR(50) NOT NULL,
    int_TipoRpt INT NOT NULL,
    dt_Fecha DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
    int_Registros INT NOT NULL
);

DELIMITER //

CREATE PROCEDURE SOLRENOR_InsertRptNoBSP_Totales(IN str_PeriodoReporte VARCHAR(50), IN str_Aerolinea VARCHAR(3),
    IN int_Descuento DECIMAL(12,2), IN str_Observaciones VARCHAR(500), IN str_Usuario VARCHAR(50),
    IN bit_Status BOOLEAN, IN fec_ini DATETIME, IN fec_fin DATETIME, OUT intError INT)
BEGIN
    INSERT INTO SOLRENOR_RptNoBSP_Totales (str_PeriodoReporte, str_Aerolinea, int_Descuento,
        str_Observaciones, str_Usuario, bit_Status, fec_ini, fec_fin)
    VALUES (str_PeriodoReporte, str_Aerolinea, int_Descuento, str_Observaciones, str_Usuario,
        bit_Status, fec_ini, fec_fin);
    SET intError = 0;
END //

CREATE PROCEDURE AMEX_InsertarReporteExcel(
    IN `1_FechaEmisionTKT` VARCHAR(100),
    IN `2_NroFactura` VARCHAR(100),
    IN `3_CampoBlanco1` VARCHAR(100),
    IN `4_CampoValor1` VARCHAR(100),
    IN `5_Localizador` VARCHAR(100),
    IN `6_FormaPago` VARCHAR(100),
    IN `7_TipoPago` VARCHAR(100),
    IN `8_CampoCero1` VARCHAR(100),
    IN `9_CodClienteDK` VARCHAR(100),
    IN `10_NroTKT` VARCHAR(100),
    IN `11_TipoConjuncion` VARCHAR(100),
    IN `12_NombrePasajero` VARCHAR(100),
    IN `13_TipoTarjeta` VARCHAR(100),
    IN `14_NroTarjeta` VARCHAR(100),
    IN `15_Reembolsado` VARCHAR(100),
    IN `16_CampoBlanco2` VARCHAR(100),
    IN `17_CampoCero2` VARCHAR(100),
    IN `18_CodAerolinea` VARCHAR(100),
    IN `19_TipoViaje` VARCHAR(100),
    IN `20_MontoTotalTKT` VARCHAR(100),
    IN `21_Tasas` VARCHAR(100),
    IN `22_Tarifa` VARCHAR(100),
    IN `23_TarifaPublicada` VARCHAR(100),
    IN `24_TarifaAlta` VARCHAR(100),
    IN `25_TarifaBaja` VARCHAR(100),
    IN `26_Moneda` VARCHAR(100),
    IN `27_Ruta` VARCHAR(100),
    IN `28_CampoBlanco3` VARCHAR(100),
    IN `29_IATA` VARCHAR(100),
    IN `30_IataPais` VARCHAR(100),
    IN `31_CodRazonAerea` VARCHAR(100),
    IN `32_CampoValor1_2` VARCHAR(100),
    IN `33_CampoA` VARCHAR(100),
    IN `34_CampoBlanco4` VARCHAR(100),
    IN `35_CampoAX` VARCHAR(100),
    IN `36_CampoCero3` VARCHAR(100),
    IN `37_FechaInicioViaje` VARCHAR(100),
    IN `38_CampoCero4` VARCHAR(100),
    IN `39_ComisionTKT` VARCHAR(100),
    IN `40_TipoTKT` VARCHAR(100),
    IN `41_FechaReserva` VARCHAR(100),
    IN `42_IndicadorFee` VARCHAR(100),
    IN `43_FeeDolares` VARCHAR(100),
    IN `44_IndicadorDescuento` VARCHAR(100),
    IN `45_DescuentoDolares` VARCHAR(100),
    IN `46_Telefono_G4` VARCHAR(100),
    IN `47_Solicitante_G5` VARCHAR(100),
    IN `48_Email_G3` VARCHAR(100),
    IN `49_Segment_G7` VARCHAR(100),
    IN `50_Cod_Pais_G9` VARCHAR(100),
    IN `51_Activity_Code_U3` VARCHAR(100),
    IN `52_Autorizador_U6` VARCHAR(100),
    IN `53_Gin_Number_U2` VARCHAR(100),
    IN `54_Cent_Costo_U8` VARCHAR(100),
    IN `55_Prop_Viaje_U4` VARCHAR(100),
    IN `56_Motivo_REchazoRC` VARCHAR(100),
    IN `57_Cliente` VARCHAR(100),
    IN `58_FechaFactura` VARCHAR(100),
    IN `59_CodIATA` VARCHAR(100),
    IN `60_NroFactura2` VARCHAR(100),
    IN `61_NombrePasajero2` VARCHAR(100),
    IN `62_TieneUDID` VARCHAR(100),
    IN `63_ContadorUDID` VARCHAR(100),
    IN `64_CentroCosto` VARCHAR(100),
    IN `65_Localizador1` VARCHAR(100))
BEGIN
    INSERT INTO LVQINV VALUES (
        `1_FechaEmisionTKT`, `2_NroFactura`, `3_CampoBlanco1`, `4_CampoValor1`, `5_Localizador`, `6_FormaPago`, `7_TipoPago`, `8_CampoCero1`, `9_CodClienteDK`, `10_NroTKT`, `11_TipoConjuncion`, `12_NombrePasajero`, `13_TipoTarjeta`, `14_NroTarjeta`, `15_Reembolsado`, `16_CampoBlanco2`, `17_CampoCero2`, `18_CodAerolinea`, `19_TipoViaje`, `20_MontoTotalTKT`, `21_Tasas`, `22_Tarifa`, `23_TarifaPublicada`, `24_TarifaAlta`, `25_TarifaBaja`, `26_Moneda`, `27_Ruta`, `28_CampoBlanco3`, `29_IATA`, `30_IataPais`, `31_CodRazonAerea`, `32_CampoValor1_2`, `33_CampoA`, `34_CampoBlanco4`, `35_CampoAX`, `36_CampoCero3`, `37_FechaInicioViaje`, `38_CampoCero4`, `39_ComisionTKT`, `40_TipoTKT`, `41_FechaReserva`, `42_IndicadorFee`, `43_FeeDolares`, `44_IndicadorDescuento`, `45_DescuentoDolares`, `46_Telefono_G4`, `47_Solicitante_G5`, `48_Email_G3`, `49_Segment_G7`, `50_Cod_Pais_G9`, `51_Activity_Code_U3`, `52_Autorizador_U6`, `53_Gin_Number_U2`, `54_Cent_Costo_U8`, `55_Prop_Viaje_U4`, `56_Motivo_REchazoRC`, `57_Cliente`, `58_FechaFactura`, `59_CodIATA`, `60_NroFactura2`, `61_NombrePasajero2`, `62_TieneUDID`, `63_ContadorUDID`, `64_CentroCosto`, `65_Localizador1`);
END //


CREATE PROCEDURE AMEX_InsertarReporteExcel_LVQFLT(
    IN x_FechaEmision VARCHAR(100),
    IN x_Factura VARCHAR(100),
    IN x_CampoBlanco1 VARCHAR(100),
    IN x_Cero VARCHAR(100),
    IN x_NroSegmento VARCHAR(100),
    IN x_Origen VARCHAR(100),
    IN x_Destino VARCHAR(100),
    IN x_Aerolinea VARCHAR(100),
    IN x_Boleto VARCHAR(100),
    IN x_NumeroVuelo VARCHAR(100),
    IN x_CampoBlanco2 VARCHAR(100),
    IN x_Clase VARCHAR(100),
    IN x_FechaSalida VARCHAR(100),
    IN x_HoraSalida VARCHAR(100),
    IN x_FechaLlegada VARCHAR(100),
    IN x_formula VARCHAR(100),
    IN x_HoraLlegada VARCHAR(100),
    IN x_IATA VARCHAR(100),
    IN x_TipoViaje VARCHAR(100),
    IN x_CampoBlanco3 VARCHAR(100),
    IN x_Localizador VARCHAR(100),
    IN x_NombrePasajero VARCHAR(100))
BEGIN
    INSERT INTO LVQFLT (FechaEmision, Factura, CampoBlanco1, Cero, NroSegmento, Origen, Destino, Aerolinea, Boleto, NumeroVuelo, CampoBlanco2, Clase, FechaSalida, HoraSalida, FechaLlegada, formula, HoraLlegada, IATA, TipoViaje, CampoBlanco3, Localizador, NombrePasajero)
    VALUES (x_FechaEmision, x_Factura, x_CampoBlanco1, x_Cero, x_NroSegmento, x_Origen, x_Destino, x_Aerolinea, x_Boleto, x_NumeroVuelo, x_CampoBlanco2, x_Clase, x_FechaSalida, x_HoraSalida, x_FechaLlegada, x_formula, x_HoraLlegada, x_IATA, x_TipoViaje, x_CampoBlanco3, x_Localizador, x_NombrePasajero);
END //

-- Each AMEX_Actualizar* makes one normalisation on the rows just loaded (the table holds only them).

-- Localizador (E and BM): the record locator in capitals, without spaces; BM takes E's when empty.
CREATE PROCEDURE AMEX_ActualizarLocalizador()
BEGIN
    UPDATE LVQINV SET `5_Localizador` = UPPER(REPLACE(`5_Localizador`, ' ', '')),
        `65_Localizador1` = UPPER(REPLACE(COALESCE(NULLIF(`65_Localizador1`, ''), `5_Localizador`), ' ', ''));
END //

-- An Excel day number as the date it stands for (yyyy-mm-dd); any other value as it is.
CREATE FUNCTION AMEX_FechaExcel(valor VARCHAR(100)) RETURNS VARCHAR(100) DETERMINISTIC
    RETURN IF(valor REGEXP '^[1-9][0-9]*$', DATE_FORMAT(DATE_ADD('1899-12-30', INTERVAL valor DAY), '%Y-%m-%d'), valor) //

-- Fecha emisión TKT (A) and Fecha de inicio del viaje (AK) come from Kiu as Excel day numbers:
-- written as dates yyyy-mm-dd.
CREATE PROCEDURE AMEX_ActualizarFechasKiu()
BEGIN
    UPDATE LVQINV SET `1_FechaEmisionTKT` = AMEX_FechaExcel(`1_FechaEmisionTKT`),
        `37_FechaInicioViaje` = AMEX_FechaExcel(`37_FechaInicioViaje`);
END //

-- Código de razón aereo (AE): in capitals, without surrounding spaces.
CREATE PROCEDURE AMEX_ActualizarCodRazonAerea()
BEGIN
    UPDATE LVQINV SET `31_CodRazonAerea` = UPPER(TRIM(`31_CodRazonAerea`));
END //

-- Email_G3 (AV): in small letters, without surrounding spaces.
CREATE PROCEDURE AMEX_ActualizarEmail()
BEGIN
    UPDATE LVQINV SET `48_Email_G3` = LOWER(TRIM(`48_Email_G3`));
END //

-- Fecha de la reserva (AO), which comes down as zero: takes the ticket's issue date.
CREATE PROCEDURE AMEX_ActualizarFechaSabre()
BEGIN
    UPDATE LVQINV SET `41_FechaReserva` = `1_FechaEmisionTKT`
        WHERE `41_FechaReserva` IS NULL OR TRIM(`41_FechaReserva`) IN ('', '0');
END //

-- Prop_Viaje_U4 (BC): in capitals, without surrounding spaces.
CREATE PROCEDURE AMEX_ActualizarPropositoViaje()
BEGIN
    UPDATE LVQINV SET `55_Prop_Viaje_U4` = UPPER(TRIM(`55_Prop_Viaje_U4`));
END //

-- Solicitante_G5 (AU): when empty, the passenger (L) is the requester.
CREATE PROCEDURE AMEX_ActualizarSolicitante()
BEGIN
    UPDATE LVQINV SET `47_Solicitante_G5` = `12_NombrePasajero`
        WHERE `47_Solicitante_G5` IS NULL OR TRIM(`47_Solicitante_G5`) = '';
END //

-- Total de la tarifa + las tasas (T): Tarifa (V) plus Tasas (U), with two decimals.
CREATE PROCEDURE AMEX_ActualizarTarifas()
BEGIN
    UPDATE LVQINV SET `20_MontoTotalTKT` = CAST(`22_Tarifa` + `21_Tasas` AS DECIMAL(12,2))
        WHERE `22_Tarifa` REGEXP '^-?[0-9]+(\\.[0-9]+)?$' AND `21_Tasas` REGEXP '^-?[0-9]+(\\.[0-9]+)?$';
END //

-- Centro de Costo (BL): when empty, takes Cent_Costo_U8 (BB).
CREATE PROCEDURE AMEX_CentroCosto()
BEGIN
    UPDATE LVQINV SET `64_CentroCosto` = `54_Cent_Costo_U8`
        WHERE `64_CentroCosto` IS NULL OR TRIM(`64_CentroCosto`) = '';
END //

-- FechaEmision, FechaSalida and FechaLlegada come as Excel day numbers: written as dates yyyy-mm-dd;
-- HoraLlegada takes the arrival time that formula holds (HoraSalida plus one hour).
CREATE PROCEDURE AMEX_ActualizarFechasHoras_LVQFLT()
BEGIN
    UPDATE LVQFLT SET FechaEmision = AMEX_FechaExcel(FechaEmision), FechaSalida = AMEX_FechaExcel(FechaSalida),
        FechaLlegada = AMEX_FechaExcel(FechaLlegada), HoraLlegada = COALESCE(formula, HoraLlegada);
END //

-- Localizador: the record locator in capitals, without spaces.
CREATE PROCEDURE AMEX_ActualizarLocalizador_LVQFLT()
BEGIN
    UPDATE LVQFLT SET Localizador = UPPER(REPLACE(Localizador, ' ', ''));
END //

-- Records the run in the monthly history and answers 1 when stored.
CREATE PROCEDURE AMEX_InsertarRPTMensuales(IN Nombre_Ejecuta VARCHAR(50), IN intTipoRpt INT, OUT intError INT)
BEGIN
    INSERT INTO AMEX_RptMensuales (Nombre_Ejecuta, int_TipoRpt, int_Registros)
    VALUES (Nombre_Ejecuta, intTipoRpt,
        IF(intTipoRpt = 1, (SELECT COUNT(*) FROM LVQINV), (SELECT COUNT(*) FROM LVQFLT)));
    SET intError = 1;
END //

DELIMITER ;

-- Seed data.
INSERT INTO SOLRENOR_RptAmex (id, str_nombreRpt) VALUES (1, 'Reporte Invoice'), (2, 'Reporte Flyers');

INSERT INTO Aerolineas_Comision (Cod_Alf_LA, Desc_LA, NoBSP) VALUES
    ('AW', 'RAVSA', 1), ('5R', 'Rutaca', 1), ('VH', 'Aeropostal', 1), ('G2', 'ALBATROS', 1),
    ('CM', 'COPA', 0);

INSERT INTO Boletos_NoBSP (Tkt, Fecha_Emision, MarketingAirline, Tarifa, Impuesto, Comision,
    Iva_Comision, Ret_Iva, Ret_ISLR, Total_Deposito) VALUES
    (2572400000001, '2026-01-02', 'AW', 120.35, 19.26, 12.04, 1.93, 1.45, 0.60, 127.69),
    (2572400000002, '2026-01-03', 'AW', 157.50, 25.20, 15.75, 2.52, 1.89, 0.79, 167.11),
    (2572400000003, '2026-01-04', 'AW', 194.65, 31.14, 19.46, 3.11, 2.33, 0.97, 206.52),
    (2572400000004, '2026-01-05', 'AW', 231.80, 37.09, 23.18, 3.71, 2.78, 1.16, 245.94),
    (2572400000005, '2026-01-06', 'AW', 268.95, 43.03, 26.90, 4.30, 3.22, 1.34, 285.34),
    (2572400000006, '2026-01-07', 'AW', 306.10, 48.98, 30.61, 4.90, 3.68, 1.53, 324.78),
    (2572400000007, '2026-01-08', 'AW', 343.25, 54.92, 34.32, 5.49, 4.12, 1.72, 364.20),
    (2572400000008, '2026-01-09', 'AW', 380.40, 60.86, 38.04, 6.09, 4.57, 1.90, 403.60),
    (2572400000009, '2026-01-10', 'AW', 417.55, 66.81, 41.76, 6.68, 5.01, 2.09, 443.02),
    (2572400000010, '2026-01-11', 'AW', 454.70, 72.75, 45.47, 7.28, 5.46, 2.27, 482.43),
    (2572400000011, '2026-01-12', 'AW', 491.85, 78.70, 49.18, 7.87, 5.90, 2.46, 521.86),
    (2572400000012, '2026-01-13', 'AW', 529.00, 84.64, 52.90, 8.46, 6.34, 2.64, 561.26),
    (2572400000013, '2026-01-14', 'AW', 566.15, 90.58, 56.62, 9.06, 6.80, 2.83, 600.68),
    (2572400000014, '2026-01-15', 'AW', 603.30, 96.53, 60.33, 9.65, 7.24, 3.02, 640.11),
    (2572500000001, '2026-01-03', '5R', 210.40, 33.66, 21.04, 3.37, 2.53, 1.05, 223.23),
    (2572500000002, '2026-01-08', '5R', 265.95, 42.55, 26.60, 4.26, 3.20, 1.33, 282.17),
    (2572500000003, '2026-01-13', '5R', 321.50, 51.44, 32.15, 5.14, 3.86, 1.61, 341.12),
    (2573000000001, '2026-01-05', 'CM', 300.00, 48.00, 30.00, 4.80, 3.60, 1.50, 318.30);
