create table if not exists parametros (tipo text, nombre text, "desc" text, valor text);
