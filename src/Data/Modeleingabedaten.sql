-- The program's database, built into Data/Modeleingabedaten.sqlite beside the exe.
-- Values are plausible examples, not published figures.

CREATE TABLE TKTDParameter (Model TEXT, Parameter TEXT, Value REAL, Unit TEXT, Description TEXT);
-- The code reads these rows by position: 0-3 GUTS-SD, 4-7 GUTS-IT, 8 background mortality (both models).
INSERT INTO TKTDParameter VALUES ('SD', 'k_in', 0.5, '1/d', 'uptake rate constant');
INSERT INTO TKTDParameter VALUES ('SD', 'k_out', 0.5, '1/d', 'elimination rate constant');
INSERT INTO TKTDParameter VALUES ('SD', 'k_k', 0.1, '1/(µg/L ⋅ d)', 'killing rate');
INSERT INTO TKTDParameter VALUES ('SD', 'z', 2.0, 'µg/L', 'threshold');
INSERT INTO TKTDParameter VALUES ('IT', 'k_in', 0.5, '1/d', 'uptake rate constant');
INSERT INTO TKTDParameter VALUES ('IT', 'k_out', 0.5, '1/d', 'elimination rate constant');
INSERT INTO TKTDParameter VALUES ('IT', 'alpha', 5.0, 'µg/L', 'median of the threshold distribution');
INSERT INTO TKTDParameter VALUES ('IT', 'beta', 3.0, '-', 'shape of the threshold distribution');
INSERT INTO TKTDParameter VALUES ('SD/IT', 'h_b', 0.01, '1/d', 'background mortality rate');

CREATE TABLE TKTDDatenbank (Substance TEXT, Species TEXT, k_in_SD REAL, k_out_SD REAL, k_k_SD REAL, z_SD REAL, k_in_IT REAL, k_out_IT REAL, alpha_IT REAL, beta_IT REAL, h_b_IT_SD REAL, Date TEXT, Comment TEXT);
INSERT INTO TKTDDatenbank VALUES ('Example substance', 'Example species', 0.8, 0.8, 0.15, 1.5, 0.8, 0.8, 4.0, 2.5, 0.02, '01.01.2019', 'example set');
INSERT INTO TKTDDatenbank VALUES ('Second example', 'Example species', 0.3, 0.3, 0.05, 3.0, 0.3, 0.3, 6.0, 4.0, 0.01, '01.02.2019', 'second example set');

CREATE TABLE TKRegression (Species TEXT, a REAL, b REAL, x REAL, y REAL, Reference TEXT);
-- log BCF = a log Kow + b; log(1/k_out) = x log Kow + y.
INSERT INTO TKRegression VALUES ('Fish (example)', 0.85, -0.7, 0.5, -1.0, 'example regression');
