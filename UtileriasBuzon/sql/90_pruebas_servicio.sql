-- Base de pruebas del servicio servConnBralador (tests/Servicio*.vb): la misma estructura que
-- connBralador, para que su renglón de configuración (buzones propios) no toque el de los demás.
-- Se carga después de los demás archivos y se rehace cada vez, con la estructura que ya existe.
DROP DATABASE IF EXISTS connBralador_servicio;
CREATE DATABASE IF NOT EXISTS connBralador_servicio CHARACTER SET utf8mb4;
GRANT ALL PRIVILEGES ON connBralador_servicio.* TO 'connbralador'@'127.0.0.1';
GRANT ALL PRIVILEGES ON connBralador_servicio.* TO 'connbralador'@'localhost';
DELIMITER //
BEGIN NOT ATOMIC
  FOR t IN (SELECT TABLE_NAME AS n FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'connBralador' AND TABLE_TYPE = 'BASE TABLE') DO
    EXECUTE IMMEDIATE CONCAT('CREATE TABLE IF NOT EXISTS connBralador_servicio.`', t.n, '` LIKE connBralador.`', t.n, '`');
  END FOR;
END//
DELIMITER ;
INSERT IGNORE INTO connBralador_servicio.rutas SELECT * FROM connBralador.rutas;
INSERT IGNORE INTO connBralador_servicio.timbrador SELECT * FROM connBralador.timbrador;
