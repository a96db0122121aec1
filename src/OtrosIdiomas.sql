-- OtrosIdiomas.mdb: language, product name, saved display settings and translations.
CREATE TABLE configuracion_conf (idioma TEXT);
INSERT INTO configuracion_conf VALUES ('Castellano');
CREATE TABLE productosImagenes_Conf (ID INTEGER PRIMARY KEY, nombre TEXT);
INSERT INTO productosImagenes_Conf VALUES (1, 'Tienda de Ejemplo');
CREATE TABLE configuracion_5E2A1C07BFEBFBFF (Linea1 TEXT, multivoz TEXT, donde TEXT);
CREATE TABLE traducciones (castellano TEXT, idioma TEXT, traduccion TEXT);
INSERT INTO traducciones VALUES
 ('Configuración del visor', 'English', 'Pole display setup'),
 ('Puerto del visor', 'English', 'Display port'),
 ('Texto del visor', 'English', 'Display text'),
 ('Línea 1', 'English', 'Line 1'),
 ('Probar', 'English', 'Test'),
 ('Aceptar', 'English', 'Accept'),
 ('Ayuda', 'English', 'Help'),
 ('Salir', 'English', 'Exit'),
 ('Reducir tamaño', 'English', 'Reduce size'),
 ('Cambiar colores', 'English', 'Change colours'),
 ('Idioma', 'English', 'Language');
