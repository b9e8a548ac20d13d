-- Stand-in for the print system's monitoring database (monitoring.db), which Form1 reads and the
-- print system writes. Make it with: sqlite3 monitoring.db < monitoring.sql
-- Dates are yyyy-MM-dd text; most rows carry the day the script runs, one is older.
CREATE TABLE orderitems_finished (
    id INTEGER PRIMARY KEY, jobId TEXT, status TEXT, finishedDateTime TEXT, printerName TEXT,
    submitter_name TEXT, submitter_organisation TEXT, creationDateTime TEXT, printDateTime TEXT,
    type TEXT, documentName TEXT, duplex TEXT, outputFormat TEXT, papertypeService TEXT,
    sheets INTEGER, sheetsSecondPaper INTEGER, monoPages INTEGER, colorPages INTEGER,
    pages INTEGER, copies INTEGER, cost REAL);
CREATE TABLE orderitems_printed (
    id INTEGER PRIMARY KEY, creationDateTime TEXT, printDateTime TEXT, submitter_name TEXT,
    submitter_organisation TEXT, type TEXT, documentName TEXT, outputFormat TEXT,
    papertypeService TEXT, sheets INTEGER, copies INTEGER);
CREATE TABLE orderitems_submitted (
    id INTEGER PRIMARY KEY, creationDateTime TEXT, submitter_name TEXT,
    submitter_organisation TEXT, type TEXT, documentName TEXT, quantity INTEGER);
CREATE TABLE orderitems_updated (
    id INTEGER PRIMARY KEY, creationDateTime TEXT, submitter_organisation TEXT, status TEXT);

INSERT INTO orderitems_finished VALUES
 (1, 'J-1001', 'finished', date('now'), 'Presse 1', 'Alice Martin', 'CYVORIA Lyon', date('now'), date('now'),
  'print', 'Rapport annuel.pdf', 'recto-verso', 'A4', 'A4 80g', 1000, 0, 1500, 500, 2000, 10, 7.94),
 (2, 'J-1002', 'finished', date('now'), 'Presse 2', 'Bruno Petit', 'CYVORIA Paris', date('now'), date('now'),
  'print', 'Affiches.pdf', 'recto', 'A3', 'A4 80g, A3 80g', 1000, 200, 300, 900, 1200, 4, 9.528),
 (3, 'J-1003', 'finished', date('now'), 'Presse 1', 'Chloé Durand', 'GPS Nord', date('now'), date('now'),
  'print', 'Notes.pdf', 'recto', 'A4', 'A4 80g', 50, 0, 50, 0, 50, 1, 0.397),
 (4, 'J-0990', 'finished', date('now', '-10 days'), 'Presse 2', 'Alice Martin', 'CYVORIA Lyon',
  date('now', '-10 days'), date('now', '-10 days'), 'print', 'Ancien.pdf', 'recto', 'A4', 'A4 80g',
  500, 0, 500, 0, 500, 1, 3.97);
INSERT INTO orderitems_printed VALUES
 (1, date('now'), date('now'), 'Alice Martin', 'CYVORIA Lyon', 'print', 'Rapport annuel.pdf', 'A4', 'A4 80g', 1000, 10),
 (2, date('now'), date('now'), 'Chloé Durand', 'GPS Nord', 'print', 'Notes.pdf', 'A4', 'A4 80g', 50, 1),
 (3, date('now', '-10 days'), date('now', '-10 days'), 'Alice Martin', 'CYVORIA Lyon', 'print', 'Ancien.pdf', 'A4', 'A4 80g', 500, 1);
INSERT INTO orderitems_submitted VALUES
 (1, date('now'), 'Bruno Petit', 'CYVORIA Paris', 'stock', 'Ramettes A4', 5),
 (2, date('now'), 'Alice Martin', 'CYVORIA Lyon', 'print', 'Rapport annuel.pdf', 1);
INSERT INTO orderitems_updated VALUES
 (1, date('now'), 'CYVORIA Lyon', 'finished');
