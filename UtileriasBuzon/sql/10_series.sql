-- Servidor de licencias (activación en línea y fuera de línea): el servidor de reemplazo local (stubs/).
USE connBralador;
INSERT IGNORE INTO rutas (Nombre, Url) VALUES ('ACTIVACION', 'http://127.0.0.1:8090/ACTIVACION');
