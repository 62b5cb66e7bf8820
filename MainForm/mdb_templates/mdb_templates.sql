-- Database templates of the program (SQLite files named .mdb), made at build time into mdb_templates beside
-- MainForm.exe by the connection-library stand-in's MakeTemplates.cs; a line ".open <file>" starts the next one.
-- CompositeBeamDesign.mdb: the tables ZalneLix.MDBExporter and frmCompositeReport fill (BOOLEAN for Yes/No).
.open CompositeBeamDesign.mdb
CREATE TABLE [AnalysisParameters] ([ID] TEXT, [ElasticAnalysis] BOOLEAN, [ReduceStudsNr] BOOLEAN, [ElasticStudActions] BOOLEAN, [MaximumCrackWidth] DOUBLE);
CREATE TABLE [SafetyFactors] ([ID] TEXT, [gama_c] DOUBLE, [gama_a] DOUBLE, [gama_s] DOUBLE, [gama_v] DOUBLE);
CREATE TABLE [Material] ([ID] TEXT, [Ea] DOUBLE, [na] DOUBLE, [Ga] DOUBLE, [at] DOUBLE, [Ec] DOUBLE, [fya] DOUBLE, [fua] DOUBLE, [fyp] DOUBLE, [fup] DOUBLE, [fys] DOUBLE, [fck] DOUBLE, [fctm] DOUBLE);
CREATE TABLE [Beam] ([ID] TEXT, [Label] TEXT, [Story] TEXT, [ds] DOUBLE, [d3] DOUBLE, [d2] DOUBLE, [h1_max] DOUBLE, [h_stud] DOUBLE, [fy] DOUBLE, [fu] DOUBLE, [mine1] DOUBLE, [maxe1] DOUBLE, [mine2] DOUBLE, [maxe2_from_flange_edge] DOUBLE, [mine2_from_flange_edge] DOUBLE, [d] DOUBLE, [As1] DOUBLE, [As2] DOUBLE, [zs1] DOUBLE, [zs2] DOUBLE, [CompositeSlab] BOOLEAN, [bo] DOUBLE, [bf] DOUBLE, [bb] DOUBLE, [hp] DOUBLE, [ba] DOUBLE, [Ap] DOUBLE, [t] DOUBLE, [Roof] BOOLEAN, [Floor] BOOLEAN, [Floor_sensible] BOOLEAN, [L_sup] DOUBLE, [ConstructionSupports] INTEGER, [L] DOUBLE, [DeadLoad] DOUBLE, [LiveLoad] DOUBLE, [SlabDirectionParallelToSecBeam] BOOLEAN, [SteelSection] TEXT, [Welded] BOOLEAN, [d_reinf] INTEGER, [BoxedWeb] BOOLEAN, [StiffenedWeb] BOOLEAN, [a_between_stiffeners] DOUBLE, [bfo] DOUBLE, [tfo] DOUBLE, [bfu] DOUBLE, [tfu] DOUBLE, [tw] DOUBLE, [h] DOUBLE, [c] DOUBLE, [r] DOUBLE);
CREATE TABLE [Results_beam] ([ID] TEXT, [lamda] DOUBLE, [MaximumReinforcementDistance] DOUBLE, [r_ratio] DOUBLE, [rmin] DOUBLE, [Antivelos] DOUBLE, [d2_ratio] DOUBLE, [dmax_ratio] DOUBLE, [d_construction_stage_ratio] DOUBLE, [HasFailed] BOOLEAN, [StudsImage] TEXT);
CREATE TABLE [ShearChecking] ([ID] TEXT, [Load] TEXT, [Loc] DOUBLE, [Resistance] DOUBLE, [Ratio] DOUBLE);
CREATE TABLE [MomentChecking] ([ID] TEXT, [Load] TEXT, [Loc] DOUBLE, [beff] DOUBLE, [StressDiagramFileName] TEXT, [Resistance] DOUBLE, [Ratio] DOUBLE, [class_web] INTEGER, [class_flange] INTEGER, [LongTermLoading] BOOLEAN);
CREATE TABLE [ShearMomentInteractionChecking] ([ID] TEXT, [Load] TEXT, [Loc] DOUBLE, [Ratio] DOUBLE);
CREATE TABLE [TorsionalBuckilingConstruction] ([ID] TEXT, [Ratio] DOUBLE);
CREATE TABLE [TorsionalBuckling_nonConstruction] ([ID] TEXT, [Load] TEXT, [Ratio] DOUBLE);
CREATE TABLE [StudPlacement] ([ID] TEXT, [StudRegion] INTEGER, [Vl] DOUBLE, [Rows] INTEGER, [Columns] INTEGER, [e2_edge] DOUBLE, [StudsRatio] DOUBLE, [StudHeightCheckOK] BOOLEAN, [StartingLoc] DOUBLE, [EndingLoc] DOUBLE);
CREATE TABLE [PrintData] ([ID] TEXT, [ProjectName] TEXT, [EmployerName] TEXT, [EngineerName] TEXT, [Location] TEXT, [Date] TEXT, [PrintGeneralData] BOOLEAN, [PrintProjectElements] BOOLEAN, [PrintAnalysisDescription] BOOLEAN, [PrintAnalysisResults] BOOLEAN);
-- template_small.mdb: the ETABS tables the calculation report can print (frmReport offers those the imported
-- model's database also holds; it reads only their names).
.open template_small.mdb
CREATE TABLE [Story Data] (Story TEXT, Elevation DOUBLE);
CREATE TABLE [Point Coordinates] (Point TEXT, X DOUBLE, Y DOUBLE, DZBelow DOUBLE);
CREATE TABLE [Frame Section Assignments] (Story TEXT, Line TEXT, AnalysisSect TEXT);
CREATE TABLE [Frame Section Properties] (SectionName TEXT, Material TEXT, Shape TEXT, t3 DOUBLE, t2 DOUBLE, tf DOUBLE, tw DOUBLE, t2b DOUBLE, tfb DOUBLE, Area DOUBLE, TorsConst DOUBLE, I33 DOUBLE, I22 DOUBLE, AS2 DOUBLE, AS3 DOUBLE, S33 DOUBLE, S22 DOUBLE, Z33 DOUBLE, Z22 DOUBLE, R33 DOUBLE, R22 DOUBLE, FromFile TEXT);
CREATE TABLE [Material Properties] (Material TEXT, Mass DOUBLE, Weight DOUBLE, E DOUBLE, Poisson DOUBLE, ThermCoeff DOUBLE, G DOUBLE, SteelFy DOUBLE, SteelFu DOUBLE, ConcFc DOUBLE, RebarFys DOUBLE);
CREATE TABLE [Supports (Restraints)] (Story TEXT, Point TEXT, UX TEXT, UY TEXT, UZ TEXT, RX TEXT, RY TEXT, RZ TEXT);
CREATE TABLE [Frame Release Assignments] (Story TEXT, Line TEXT, P TEXT, V2 TEXT, V3 TEXT, T TEXT, M2 TEXT, M3 TEXT);
CREATE TABLE [Beam Forces] (Story TEXT, Beam TEXT, Load TEXT, Loc DOUBLE, P DOUBLE, V2 DOUBLE, V3 DOUBLE, T DOUBLE, M2 DOUBLE, M3 DOUBLE);
CREATE TABLE [Column Forces] (Story TEXT, Column TEXT, Load TEXT, Loc DOUBLE, P DOUBLE, V2 DOUBLE, V3 DOUBLE, T DOUBLE, M2 DOUBLE, M3 DOUBLE);
CREATE TABLE [Brace Forces] (Story TEXT, Brace TEXT, Load TEXT, Loc DOUBLE, P DOUBLE, V2 DOUBLE, V3 DOUBLE, T DOUBLE, M2 DOUBLE, M3 DOUBLE);
CREATE TABLE [Area Section Properties] (Section TEXT, Type TEXT, Thickness DOUBLE, DeckType TEXT, RibDepth DOUBLE, RibWidthTop DOUBLE, RibWidthBot DOUBLE, RibSpacing DOUBLE, ShearThick DOUBLE);
CREATE TABLE [Steel Material Property and Design Data] (Material TEXT, Fy DOUBLE, Fu DOUBLE);
CREATE TABLE [Steel Material Property and Design Data - EUROCODE 3-1993] (Material TEXT, Fy DOUBLE, Fu DOUBLE);
CREATE TABLE [Preferences - Steel Frame Design - EUROCODE 3-1993] (Item TEXT, Value TEXT);
