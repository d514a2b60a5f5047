-- A text catalogue <name>.lang as clsLocalizer reads and writes it: table TEXTE with the key ID, the
-- original text orig, Status (bits: 1 used, 2 new), Showmode (0 always, 1 user selectable,
-- 2 don't show), then one column per language from "de" on (the language menu lists these; clsfrmMain
-- switches to de, en, pl and es). No texts: a missing ID shows its default text, and in admin mode
-- is added as a new row.
CREATE TABLE TEXTE (ID TEXT PRIMARY KEY, orig TEXT, Status INTEGER, Showmode INTEGER,
  de TEXT, en TEXT, pl TEXT, es TEXT);
