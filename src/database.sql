-- Schema of the template database 'database' that ConnectMDB copies to a new catalogue.
-- INT reads back as Integer, BIT as Boolean (Jet's Yes/No, stored as -1/0), dates as TEXT
-- in the form the list shows ('yyyy/MM/dd HH:mm:ss'), so they sort as they read.
CREATE TABLE DUAL (Dummy TEXT);
INSERT INTO DUAL VALUES ('X');

CREATE TABLE INI (Name TEXT PRIMARY KEY, Value TEXT);

CREATE TABLE tblExternalApplicationDef (
  AppliId INT PRIMARY KEY, Name TEXT, Path TEXT, AccessKey TEXT, Verb TEXT,
  WindowStyle INT, Arguments TEXT, WorkingDirectory TEXT, Priority INT);

CREATE TABLE tblTagDef (
  TagId INT PRIMARY KEY, TagType INT, Name TEXT, ImageKey TEXT, Filter TEXT,
  DistinctionString TEXT, Delimiter TEXT, IsDate BIT, IsFurigana BIT, IsFuriganaNode BIT,
  IsInitNode BIT, IsEnableTree BIT, IsVisibleTree BIT, Priority INT, SearchRange INT,
  ColumnNo INT, AppliId INT);

-- A read rule goes with its category, its tag and its parent rule.
CREATE TABLE tblFileReadDef (
  SettingId INT REFERENCES tblTagDef (TagId) ON DELETE CASCADE,
  SeqId INT PRIMARY KEY,
  ParentId INT REFERENCES tblFileReadDef (SeqId) ON DELETE CASCADE,
  Priority INT,
  TagId INT REFERENCES tblTagDef (TagId) ON DELETE CASCADE,
  ColumnId INT);

CREATE TABLE tblColumnDef (ColumnId INT PRIMARY KEY, BindNo INT);

CREATE TABLE tblKeywordDef (
  TagId INT REFERENCES tblTagDef (TagId) ON DELETE CASCADE,
  SubId INT, Value TEXT, Filter TEXT, PRIMARY KEY (TagId, SubId));

CREATE TABLE tblMainData (
  Id INT PRIMARY KEY, Title TEXT, Name TEXT, Path TEXT, Extension TEXT, Size BIGINT,
  DateUpdate TEXT, Rate INT, RunCount INT, DateRegist TEXT, DateAccess TEXT, TagId INT,
  ProcessingSign BIT, IsExist BIT, Note TEXT
 , Column1 TEXT, Column2 TEXT, Column3 TEXT, Column4 TEXT, Column5 TEXT, Column6 TEXT, Column7
 TEXT, Column8 TEXT, Column9 TEXT, Column10 TEXT, Column11 TEXT, Column12 TEXT, Column13 TEXT,
 Column14 TEXT, Column15 TEXT, Column16 TEXT, Column17 TEXT, Column18 TEXT, Column19 TEXT,
 Column20 TEXT, Column21 TEXT, Column22 TEXT, Column23 TEXT, Column24 TEXT, Column25 TEXT,
 Column26 TEXT, Column27 TEXT, Column28 TEXT, Column29 TEXT, Column30 TEXT, Column31 TEXT,
 Column32 TEXT, Column33 TEXT, Column34 TEXT, Column35 TEXT, Column36 TEXT, Column37 TEXT,
 Column38 TEXT, Column39 TEXT, Column40 TEXT, Column41 TEXT, Column42 TEXT, Column43 TEXT,
 Column44 TEXT, Column45 TEXT, Column46 TEXT, Column47 TEXT, Column48 TEXT, Column49 TEXT,
 Column50 TEXT, Column51 TEXT, Column52 TEXT, Column53 TEXT, Column54 TEXT, Column55 TEXT,
 Column56 TEXT, Column57 TEXT, Column58 TEXT, Column59 TEXT, Column60 TEXT, Column61 TEXT,
 Column62 TEXT, Column63 TEXT, Column64 TEXT, Column65 TEXT, Column66 TEXT, Column67 TEXT,
 Column68 TEXT, Column69 TEXT, Column70 TEXT, Column71 TEXT, Column72 TEXT, Column73 TEXT,
 Column74 TEXT, Column75 TEXT, Column76 TEXT, Column77 TEXT, Column78 TEXT, Column79 TEXT,
 Column80 TEXT, Column81 TEXT, Column82 TEXT, Column83 TEXT, Column84 TEXT, Column85 TEXT,
 Column86 TEXT, Column87 TEXT, Column88 TEXT, Column89 TEXT, Column90 TEXT, Column91 TEXT,
 Column92 TEXT, Column93 TEXT, Column94 TEXT, Column95 TEXT, Column96 TEXT, Column97 TEXT,
 Column98 TEXT, Column99 TEXT, Column100 TEXT, Column101 TEXT, Column102 TEXT, Column103 TEXT,
 Column104 TEXT, Column105 TEXT, Column106 TEXT, Column107 TEXT, Column108 TEXT, Column109 TEXT,
 Column110 TEXT, Column111 TEXT, Column112 TEXT, Column113 TEXT, Column114 TEXT, Column115 TEXT,
 Column116 TEXT, Column117 TEXT, Column118 TEXT, Column119 TEXT, Column120 TEXT, Column121 TEXT,
 Column122 TEXT, Column123 TEXT, Column124 TEXT, Column125 TEXT, Column126 TEXT, Column127 TEXT,
 Column128 TEXT, Column129 TEXT, Column130 TEXT, Column131 TEXT, Column132 TEXT, Column133 TEXT,
 Column134 TEXT, Column135 TEXT, Column136 TEXT, Column137 TEXT, Column138 TEXT, Column139 TEXT,
 Column140 TEXT, Column141 TEXT, Column142 TEXT, Column143 TEXT, Column144 TEXT, Column145 TEXT,
 Column146 TEXT, Column147 TEXT, Column148 TEXT, Column149 TEXT, Column150 TEXT, Column151 TEXT,
 Column152 TEXT, Column153 TEXT, Column154 TEXT, Column155 TEXT, Column156 TEXT, Column157 TEXT,
 Column158 TEXT, Column159 TEXT, Column160 TEXT, Column161 TEXT, Column162 TEXT, Column163 TEXT,
 Column164 TEXT, Column165 TEXT, Column166 TEXT, Column167 TEXT, Column168 TEXT, Column169 TEXT,
 Column170 TEXT, Column171 TEXT, Column172 TEXT, Column173 TEXT, Column174 TEXT, Column175 TEXT,
 Column176 TEXT, Column177 TEXT, Column178 TEXT, Column179 TEXT, Column180 TEXT, Column181 TEXT,
 Column182 TEXT, Column183 TEXT, Column184 TEXT, Column185 TEXT, Column186 TEXT, Column187 TEXT,
 Column188 TEXT, Column189 TEXT, Column190 TEXT, Column191 TEXT, Column192 TEXT, Column193 TEXT,
 Column194 TEXT, Column195 TEXT, Column196 TEXT, Column197 TEXT, Column198 TEXT, Column199 TEXT,
 Column200 TEXT);

-- A file's tags go with it.
CREATE TABLE tblTagData (
  Id INT REFERENCES tblMainData (Id) ON DELETE CASCADE,
  SeqId INT PRIMARY KEY, TagId INT, ParentId INT, Priority INT, Value TEXT, Furigana TEXT,
  IsDate BIT, IsFuriganaNode BIT, IsFurigana BIT);

-- The built-in tags (conTagId...): file tags (TagType 4) show under every category, history
-- tags (TagType 5) are roots of the tree.
INSERT INTO tblTagDef (TagId, TagType, Name, Filter, DistinctionString, Delimiter, IsDate, IsFurigana,
  IsFuriganaNode, IsInitNode, IsEnableTree, IsVisibleTree, Priority, SearchRange) VALUES
  (-1, 4, 'タイトル', '', '', '', 0, -1, -1, 0, -1, -1, 1, 1),
  (-2, 4, 'ファイル名', '', '', '', 0, 0, 0, 0, 0, 0, 2, 1),
  (-3, 4, 'フルパス', '', '', '', 0, 0, 0, 0, 0, 0, 3, 1),
  (-4, 4, '拡張子', '', '', '', 0, 0, 0, 0, -1, -1, 4, 1),
  (-5, 4, 'サイズ', '', '', '', 0, 0, 0, 0, 0, 0, 5, 1),
  (-6, 4, '更新日時', '', '', '', -1, 0, 0, 0, 0, 0, 6, 1),
  (-7, 4, '評価', '', '', '', 0, 0, 0, 0, -1, -1, 7, 1),
  (-8, 5, '登録日', '', '', '', -1, 0, 0, -1, -1, -1, 8, 1),
  (-9, 5, '最終実行日時', '', '', '', -1, 0, 0, -1, -1, -1, 9, 1),
  (-10, 5, '実行回数', '', '', '', 0, 0, 0, -1, -1, -1, 10, 1),
  (-11, 4, 'メモ', '', '', '', 0, 0, 0, 0, 0, 0, 11, 1);
