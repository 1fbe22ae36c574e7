-- Portales de entrega del XML al receptor (envioMail: ClassSR, ClassDiconsa, ClassHeb): apuntan al
-- servidor de reemplazo local (stubs/). _PRUEBAS cuando la configuración no entrega a productivo;
-- HEB a productivo usa la UrlProd de su configuración.
USE connBralador;
INSERT IGNORE INTO rutas (Nombre, Url) VALUES
  ('SORIANA', 'http://127.0.0.1:8090/soriana/productivo'),
  ('SORIANA_PRUEBAS', 'http://127.0.0.1:8090/soriana/pruebas'),
  ('DICONSA', 'http://127.0.0.1:8090/diconsa/productivo'),
  ('DICONSA_PRUEBAS', 'http://127.0.0.1:8090/diconsa/pruebas'),
  ('HEB_PRUEBAS', 'http://127.0.0.1:8090/heb/pruebas');
