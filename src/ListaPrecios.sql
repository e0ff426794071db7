-- SQLite schema of the tables and columns that the price-list screen reads and writes.
CREATE TABLE empresa (
    codigo_idioma TEXT,
    n_decimal_mostrar INTEGER
);

CREATE TABLE terminal (
    id_terminal INTEGER PRIMARY KEY,
    male BOOLEAN NOT NULL DEFAULT 0,
    mdi BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE listas (
    Id_Lista INTEGER PRIMARY KEY AUTOINCREMENT,
    Nombre TEXT NOT NULL,
    Activo BOOLEAN NOT NULL,
    Cond_geografica TEXT,
    fechadesde DATETIME NOT NULL,
    fechahasta DATETIME NOT NULL,
    Fechacaducidad DATETIME NOT NULL,
    Canal_Venta TEXT NOT NULL,
    Divisa TEXT NOT NULL
);

CREATE TABLE articulos_familia (
    Id_Familia INTEGER PRIMARY KEY
);

CREATE TABLE articulos (
    Id_articulo INTEGER PRIMARY KEY,
    Nombre TEXT NOT NULL,
    Referencia TEXT,
    Codigo_Barras TEXT,
    Id_Familia INTEGER REFERENCES articulos_familia (Id_Familia),
    Activo BOOLEAN NOT NULL DEFAULT 1
);

CREATE TABLE lista_tarifa (
    Id_Lista INTEGER NOT NULL REFERENCES listas (Id_Lista),
    Id_articulo INTEGER NOT NULL REFERENCES articulos (Id_articulo),
    Precio DECIMAL NOT NULL,
    PRIMARY KEY (Id_Lista, Id_articulo)
);
