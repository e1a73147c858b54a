-- Example rows for the README's example: the relationships of record ('Personal', 1).
INSERT INTO beziehung (typ, keyvalue, ziel_typ, ziel_key, beschreibung, temp, cid) VALUES
    ('Personal', 1, 'Firma', 7, 'Arbeitgeber', 0, 1),
    ('Personal', 1, 'Projekt', 8, 'Mitarbeit', 1, 0),
    ('Personal', 1, 'Personal', 9, 'Vorgesetzter', 0, 0);
INSERT INTO temporaer_berechtigung SELECT id, localtimestamp + interval '5 days' FROM beziehung WHERE temp = 1;
