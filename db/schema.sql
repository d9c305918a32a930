-- MariaDB schema of the program: one table per entity class (modEntities), with the
-- columns that the code reads and writes.

CREATE TABLE parametro (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  valor TEXT,
  descripcion VARCHAR(255),
  sucursal_id INT NOT NULL DEFAULT 0,
  acceso INT NOT NULL DEFAULT 0,
  grupo VARCHAR(100),
  UNIQUE KEY uq_parametro (nombre, sucursal_id)
);

CREATE TABLE empresa (
  id INT AUTO_INCREMENT PRIMARY KEY,
  razonsocial VARCHAR(150) NOT NULL,
  cuit VARCHAR(13),
  marca VARCHAR(100),
  condicion_iva VARCHAR(50)
);

CREATE TABLE sucursal (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL,
  nro INT NOT NULL DEFAULT 1,
  entidad_id INT,
  empresa_id INT NOT NULL
);

CREATE TABLE usuario (
  id INT AUTO_INCREMENT PRIMARY KEY,
  entidad_id INT,
  usuario VARCHAR(50) NOT NULL,
  nombre VARCHAR(100),
  apellido VARCHAR(100),
  activo TINYINT(1) NOT NULL DEFAULT 1,
  superusuario TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(100) NOT NULL
);

CREATE TABLE usuario_rol (
  id INT AUTO_INCREMENT PRIMARY KEY,
  usuario_id INT NOT NULL,
  rol_id INT NOT NULL
);

CREATE TABLE permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  nombre VARCHAR(150) NOT NULL UNIQUE,
  descripcion VARCHAR(255),
  grupo VARCHAR(100)
);

CREATE TABLE rol_permiso (
  id INT AUTO_INCREMENT PRIMARY KEY,
  rol_id INT NOT NULL,
  permiso_id INT NOT NULL
);
