-- Tables of the worklist program (WORKLIST) and the studies program (ESTUDIOS).
-- The database's DateStyle is 'ISO, DMY': the programs send dates as dd/mm/yyyy text.
CREATE TABLE IF NOT EXISTS WORKLIST (
    NOMBRE       text,
    IDPACIENTE   text,
    NUMEROACCESO text,
    FECHANAC     date,
    NOMBREMEDICO text,
    TIPOESTUDIO  text
);

CREATE TABLE IF NOT EXISTS ESTUDIOS (
    NOMBRE       text,
    EDAD         text,
    IDPACIENTE   text,
    NUMEROACCESO text,
    FECHANAC     date,
    NOMBREMEDICO text,
    OBRASOCIAL   text,
    TIPOESTUDIO  text,
    FECHAEST     date,
    ALMACEN      text,
    BORRAR       boolean
);
