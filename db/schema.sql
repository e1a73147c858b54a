-- The relationships between records, the Termin of temporary ones, the column titles and the user rights.

CREATE TABLE beziehung (
    id           serial  PRIMARY KEY,
    typ          text    NOT NULL,            -- type of the record that the control shows ("Personal", ...)
    keyvalue     integer NOT NULL,            -- its key
    ziel_typ     text    NOT NULL,            -- type of the related record
    ziel_key     integer NOT NULL,            -- its key
    beschreibung text    NOT NULL DEFAULT '',
    temp         integer NOT NULL DEFAULT 0,  -- 1: temporary, ends at its Termin
    cid          integer NOT NULL DEFAULT 0
);

CREATE TABLE temporaer_berechtigung (
    beziehung_id integer   PRIMARY KEY REFERENCES beziehung (id),
    termin       timestamp NOT NULL
);

CREATE TABLE spaltentitel (
    tabelle text NOT NULL,
    feld    text NOT NULL,
    titel   text NOT NULL,
    PRIMARY KEY (tabelle, feld)
);

INSERT INTO spaltentitel VALUES
    ('Beziehungen', 'Typ', 'Typ'),
    ('Beziehungen', 'Beschreibung', 'Beschreibung');

-- objekt: a part of a control ("Beziehungen.EintragBearbeitenToolStripMenuItem") or a data object ("TempBeziehung").
CREATE TABLE recht (
    mitarbeiternr integer NOT NULL,
    objekt        text    NOT NULL,
    gesperrt      boolean NOT NULL,
    PRIMARY KEY (mitarbeiternr, objekt)
);
