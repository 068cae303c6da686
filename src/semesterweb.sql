-- Schema and invented sample rows of the site's database; ./start makes semesterweb.accdb from
-- this file with sqlite3 when the file is absent.
CREATE TABLE SchoolInformation (sch_id TEXT, sch_name TEXT, sch_AMPHUR TEXT, sch_PROVINCE TEXT);
CREATE TABLE student (ID TEXT PRIMARY KEY, NAMEX TEXT, BIRTHDAY TEXT, xYearth TEXT, xROOM TEXT, xORDINAL INTEGER,
  xUnitA REAL, xUnitB REAL, xPassA REAL, xPassB REAL, xUnit REAL, xPass REAL, xGPA REAL, xTimes INTEGER,
  GPA_T1 REAL, GPA_T2 REAL, GPA_T3 REAL, GPA_T4 REAL, GPA_T5 REAL, GPA_T6 REAL, LRank INTEGER, CRank INTEGER);
CREATE TABLE Telroren_Sollavia (Created TEXT, xEDBE TEXT, xTerm TEXT, RecStatus1 INTEGER, RecStatus2 INTEGER,
  RecStatus3 INTEGER, RecStatus4 INTEGER, RecStatus5 INTEGER, RecStatus6 INTEGER);
CREATE TABLE TEACHER (TeacCode TEXT PRIMARY KEY, FIRSTNAME TEXT);
CREATE TABLE SUBJECTS (Code TEXT, xYearth TEXT, SubjCode INTEGER, Titles TEXT, Types TEXT, xCredits REAL);
CREATE TABLE TRANSCRIPTS (ID TEXT, Code TEXT, xYearth TEXT, TeacCode TEXT, xUnitMark REAL, xMidtermMark REAL,
  xFinalMark REAL, xTotalMark REAL, Grade TEXT, Exam_Grade TEXT, QGrade TEXT, LGrade TEXT);
CREATE TABLE GPA6Term (Mo TEXT, GPA_T1 REAL, GPA_T2 REAL, GPA_T3 REAL, GPA_T4 REAL, GPA_T5 REAL, GPA_T6 REAL);

INSERT INTO SchoolInformation VALUES ('1010', 'บ้านทดลองวิทยา', 'เมืองสมมุติ', 'ตัวอย่าง');
INSERT INTO Telroren_Sollavia VALUES ('2026-11-01', '2569', '2', 0, 0, 0, 0, 0, 0);
INSERT INTO TEACHER VALUES ('T01', 'มานี'), ('T02', 'ปิติ');

-- 10001 passes every subject and has a name of more than 9 characters; 10002 fails two subjects.
INSERT INTO student VALUES ('10001', 'ทดสอบนามยาวมากจริง', '15032555', '3', '2', 4,
  4.0, 3.0, 4.0, 3.0, 7.0, 7.0, 3.25, 0, 3.1, 3.2, 3.0, 3.4, 3.3, 0, 5, 120);
INSERT INTO student VALUES ('10002', 'นามสั้น', '02112557', '1', '1', 9,
  2.0, 1.5, 1.0, 1.5, 3.5, 2.5, 1.75, 0, 1.8, 0, 0, 0, 0, 0, 87, 1043);

INSERT INTO SUBJECTS VALUES ('ท23101', '3', 1, 'ภาษาไทยพื้นฐาน', 'พื้นฐาน', 1.5), ('ค23101', '3', 2, 'คณิตศาสตร์', 'พื้นฐาน', 1.5),
  ('ง23201', '3', 3, 'งานบ้าน', 'เพิ่มเติม', 1.0),
  ('ท21101', '1', 1, 'ภาษาไทย', 'พื้นฐาน', 1.5), ('ค21101', '1', 2, 'คณิตศาสตร์', 'พื้นฐาน', 1.5),
  ('ว21101', '1', 3, 'วิทยาศาสตร์', 'พื้นฐาน', 1.5), ('ศ21101', '1', 4, 'ศิลปะ', 'พื้นฐาน', 0.5);
INSERT INTO TRANSCRIPTS VALUES ('10001', 'ท23101', '3', 'T01', 30, 18, 30, 78, '3.5', '', 'ดีเยี่ยม', 'ดี'),
  ('10001', 'ค23101', '3', 'T02', 25, 15, 30, 70, '3', '', 'ดี', 'ดี'),
  ('10001', 'ง23201', '3', 'T01', 35, 18, 32, 85, '4', '', 'ดีเยี่ยม', 'ดีเยี่ยม'),
  ('10002', 'ท21101', '1', 'T01', 28, 12, 25, 65, '2.5', '', 'ดี', 'ดี'),
  ('10002', 'ค21101', '1', 'T02', 10, 5, 10, 25, '0', '', 'ผ่าน', 'ผ่าน'),
  ('10002', 'ว21101', '1', 'T02', 15, 8, 0, 23, 'ร', '', 'ผ่าน', 'ผ่าน'),
  ('10002', 'ศ21101', '1', 'T01', 30, 15, 25, 70, '3', '', 'ดี', 'ดี');

-- Grade level 3 has five terms of averages and grade level 1 has one.
INSERT INTO GPA6Term VALUES ('3', 2.9, 2.8, 2.85, 2.9, 2.7, 0), ('1', 2.6, 0, 0, 0, 0, 0);
