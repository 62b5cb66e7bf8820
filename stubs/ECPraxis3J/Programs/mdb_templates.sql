-- Database templates of the connection-library stand-in (SQLite files named .mdb), made at build time.
-- Each holds the Results table: the combination in column 0, the fail flag Fails in the column part 005's
-- Results form reads for that connection type; the columns between are unused.
.open BeamColumnPlate.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, Fails BOOLEAN);
.open BeamColumnDoubleCleat.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, c19, c20, Fails BOOLEAN);
.open BeamOnBeam.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, Fails BOOLEAN);
.open ColumnBasePlate.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, c19, c20, c21, c22, c23, c24, c25, c26, c27, c28, c29, c30, c31, c32, c33, c34, c35, c36, c37, c38, c39, c40, c41, c42, c43, c44, c45, Fails BOOLEAN);
.open EndPlateBeamColumn.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, c19, c20, c21, c22, c23, c24, c25, c26, c27, c28, c29, c30, c31, c32, c33, c34, c35, c36, c37, c38, c39, c40, c41, c42, c43, c44, c45, c46, Fails BOOLEAN);
.open EndPlateBeamSplices.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, Fails BOOLEAN);
.open FlangeWebPlatesBeamsContinue.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, c19, c20, Fails BOOLEAN);
.open Bracing.mdb
CREATE TABLE Results (Combination TEXT, Force REAL, Resistance REAL, c3, c4, c5, c6, c7, c8, c9, c10, c11, c12, c13, c14, c15, c16, c17, c18, c19, c20, c21, c22, c23, c24, c25, c26, Fails BOOLEAN);
