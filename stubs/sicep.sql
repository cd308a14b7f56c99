-- Sample database of the SQL Server stand-in (stubs/TdsServer): the tables, functions and data
-- that the pages' queries use, in PostgreSQL. citext compares text case-insensitively, as SQL
-- Server's default collation does, and the + operator joins text as in T-SQL.
CREATE EXTENSION citext;
CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);

CREATE TABLE Usuarios (Usuario citext, Contraseña citext, Nivel citext, Situacion citext, Escuela citext);
CREATE TABLE CAT_ESCUELA (CLAVE citext, DESCRIPCION citext);
CREATE TABLE CAT_ESCUELAS (CLAVE citext, ALIAS citext);
CREATE TABLE Alumnos (Registro citext, Curp citext, Pwd citext, ApPaterno citext, ApMaterno citext, Nombres citext,
  CveEscuela citext, CvePrograma citext, CveNacionalidad citext, Situacion citext, Direccion citext, MAIL citext, Telefono citext);
CREATE TABLE Cat_Programa (CvePrograma citext, DescripcionPrograma citext, TipoPrograma citext, CveEscuela citext, PeriodoActual citext);
CREATE TABLE CAT_NACIONALIDADES (CveNacionalidad citext, DescripcionNacionalidad citext);
CREATE TABLE Materias (idMateria int, Clave citext, Cve_programa citext, OBLIG citext, ASIGNATURAS citext, CREDITOS int,
  HORAS_SEM int, CURSO citext, SEMESTRE int, Situacion citext, Capturo citext, FechaCaptura citext, CreditosR17 int);
CREATE TABLE Inscripciones (Folio citext, Registro citext, CveMateria int, CvePeriodo citext, Calificacion int,
  Situacion citext, CveProfesor citext, CveProgramaMovilidad citext);
CREATE TABLE CAT_PERIODOS (CvePeriodo citext, Descripcion citext);
CREATE TABLE Alumno_Semestre_Consejero (Registro citext, CvePeriodo citext, Semestre int, CveConsejero citext, TPlazo citext);
CREATE TABLE ProfesoresNombramientos (NoREG citext, RfcProf citext);
CREATE TABLE Profesores (RFC citext, GradoProf citext, ApPaternoProf citext, ApMaternoProf citext, NombresProf citext);

CREATE SCHEMA dbo;
CREATE FUNCTION dbo.ProgramaPeriodoActual(citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT PeriodoActual FROM Cat_Programa WHERE CvePrograma = $1 $$;
CREATE FUNCTION dbo.InscritoPeriodoActual(citext, citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT CASE WHEN EXISTS (SELECT 1 FROM Inscripciones WHERE Registro = $1 AND CvePeriodo = $2)
        THEN 'INSCRITO' ELSE 'NO INSCRITO' END $$;
CREATE FUNCTION dbo.DescripcionPeriodo(citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT Descripcion FROM CAT_PERIODOS WHERE CvePeriodo = $1 $$;
CREATE FUNCTION dbo.NombreEscuela(citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT DESCRIPCION FROM CAT_ESCUELA WHERE CLAVE = $1 $$;
CREATE FUNCTION dbo.NombrePrograma(citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT DescripcionPrograma FROM Cat_Programa WHERE CvePrograma = $1 $$;
-- Credits of the units passed (a grade of 8 or more).
CREATE FUNCTION dbo.CreditosAlumno(citext) RETURNS int LANGUAGE sql STABLE
  AS $$ SELECT COALESCE(SUM(m.CREDITOS), 0)::int FROM Inscripciones i JOIN Materias m ON i.CveMateria = m.idMateria
        WHERE i.Registro = $1 AND i.Calificacion >= 8 $$;
CREATE FUNCTION dbo.LeyendaStatusMateria(citext, int, citext) RETURNS citext LANGUAGE sql STABLE
  AS $$ SELECT CASE WHEN Calificacion IS NULL THEN 'CURSANDO' WHEN Calificacion >= 8 THEN 'APROBADA' ELSE 'REPROBADA' END
        FROM Inscripciones WHERE Registro = $1 AND CveMateria = $2 AND CvePeriodo = $3 LIMIT 1 $$;

INSERT INTO CAT_ESCUELA VALUES ('1', 'Escuela Superior de Computo'), ('2', 'Escuela Superior de Fisica');
INSERT INTO CAT_ESCUELAS VALUES ('1', 'ESC'), ('2', 'ESF');
-- Staff accounts of school 1 (ordinary, cenlex, and one whose Situacion is not 'A'); student accounts.
INSERT INTO Usuarios VALUES ('escolar', 'escolar1', '3', 'A', '1'), ('cenlex', 'cenlex1', '3', 'A', '1'),
  ('inactivo', 'inactivo1', '3', 'B', '1'), ('A180001', 'alumno1', '3', 'A', NULL), ('A170002', 'alumno2', '3', 'A', NULL);
INSERT INTO CAT_NACIONALIDADES VALUES ('MEX', 'Mexicana');
INSERT INTO Cat_Programa VALUES ('MCC', 'Maestria en Ciencias de la Computacion', 'Maestria', '1', 'P2.22'),
  ('DCC', 'Doctorado en Ciencias de la Computacion', 'Doctorado', '1', 'P2.22'),
  ('MCF', 'Maestria en Ciencias Fisicas', 'Maestria', '2', 'P2.22');
INSERT INTO Alumnos VALUES
  ('A180001', 'loga900101mdfpna01', 'alumno1', 'Lopez', 'Garcia', 'Ana', '1', 'MCC', 'MEX', 'ACTIVO', 'Av. Uno 10', 'ana@example.org', '5550001'),
  ('A170002', 'peru890202hdfrzs02', 'alumno2', 'Perez', 'Ruiz', 'Luis', '1', 'DCC', 'MEX', 'ACTIVO', 'Calle Dos 20', 'luis@example.org', '5550002'),
  ('B180003', 'toda910303mdfrzv03', 'alumno3', 'Torres', 'Diaz', 'Eva', '2', 'MCF', 'MEX', 'ACTIVO', 'Calle Tres 30', 'eva@example.org', '5550003');
INSERT INTO Materias VALUES
  (1, 'MCC01', 'MCC', 'OBLIGATORIA', 'Analisis de algoritmos', 8, 72, 'REGULAR', 1, 'A', 'admin', '2018-01-15', 6),
  (2, 'MCC02', 'MCC', 'OPTATIVA', 'Bases de datos', 6, 54, 'REGULAR', 2, 'A', 'admin', '2018-01-15', 4),
  (3, 'MCC03', 'MCC', 'OBLIGATORIA', 'Seminario de tesis', 4, 36, 'REGULAR', 3, 'A', 'admin', '2018-01-15', 4),
  (4, 'DCC01', 'DCC', 'OBLIGATORIA', 'Computo paralelo', 8, 72, 'REGULAR', 1, 'A', 'admin', '2017-07-01', 6),
  (5, 'DCC02', 'DCC', 'OPTATIVA', 'Aprendizaje automatico', 8, 72, 'REGULAR', 1, 'A', 'admin', '2017-07-01', 6),
  (6, 'MCF01', 'MCF', 'OBLIGATORIA', 'Mecanica cuantica', 8, 72, 'REGULAR', 1, 'A', 'admin', '2018-01-15', 6);
INSERT INTO CAT_PERIODOS VALUES ('P2.17', 'AGOSTO - DICIEMBRE 2017'), ('P1.18', 'ENERO - JUNIO 2018'),
  ('P2.18', 'AGOSTO - DICIEMBRE 2018'), ('P2.22', 'AGOSTO - DICIEMBRE 2022');
INSERT INTO Profesores VALUES ('RAMJ700101', 'DR.', 'Ramos', 'Jimenez', 'Jorge'), ('SOTM710202', 'DRA.', 'Soto', 'Mena', 'Marta'),
  ('VEGP720303', 'M. EN C.', 'Vega', 'Pardo', 'Pablo'), ('LUNR730404', 'DR.', 'Luna', 'Rios', 'Raul');
INSERT INTO ProfesoresNombramientos VALUES ('N010', 'RAMJ700101'), ('N011', 'SOTM710202'), ('N012', 'VEGP720303'), ('N013', 'LUNR730404');
INSERT INTO Alumno_Semestre_Consejero VALUES ('A180001', 'P1.18', 1, 'N010', 'TC'), ('A180001', 'P2.18', 2, 'N011', 'TC'),
  ('A180001', 'P2.22', 3, 'N011', 'TC'), ('A170002', 'P2.17', 1, 'N012', 'TP'), ('B180003', 'P1.18', 1, 'N013', 'TC');
INSERT INTO Inscripciones VALUES ('F-1001', 'A180001', 1, 'P1.18', 9, 'N', 'N013', 'MCC'),
  ('F-1002', 'A180001', 2, 'P2.18', 10, 'N', 'N012', 'MCC'), ('F-1003', 'A180001', 3, 'P2.22', NULL, 'N', 'N010', 'MCC'),
  ('F-2001', 'A170002', 4, 'P2.17', 6, 'N', 'N013', 'DCC'), ('F-2002', 'A170002', 5, 'P2.17', 9, 'N', 'N010', 'DCC'),
  ('F-3001', 'B180003', 6, 'P1.18', 8, 'N', 'N013', 'MCF');
