-- Cancelación 2018 ante el SAT (UtileriasBuzon.csCancelacionNe): la ruta de su servicio, en el servidor de reemplazo local.
USE connBralador;
INSERT IGNORE INTO rutas (Nombre, Url) VALUES ('CANCELACION2018', 'http://127.0.0.1:8090/CANCELACION2018');
