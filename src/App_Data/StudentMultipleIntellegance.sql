-- The site's database, in SQL that SQLite runs; start.sh creates StudentMultipleIntellegance.db from it.
CREATE TABLE StudentID (
    StudentCode INTEGER PRIMARY KEY AUTOINCREMENT,
    UserID NVARCHAR(50),
    StudentName NVARCHAR(100),
    MudName NVARCHAR(100),
    SchoolName NVARCHAR(100),
    IdaraName NVARCHAR(100),
    SpecialEdu INTEGER,
    ArabicDegree NVARCHAR(10),
    MathDegree NVARCHAR(10),
    SciDegree NVARCHAR(10),
    EngDegree NVARCHAR(10),
    SocialDegree NVARCHAR(10),
    DiffArabic NVARCHAR(10),
    DiffMath NVARCHAR(10),
    DiffSci NVARCHAR(10),
    WorkLifeArabic NVARCHAR(10),
    WorkLifeMath NVARCHAR(10),
    WorkLifeSci NVARCHAR(10),
    UserName NVARCHAR(50),
    Password NVARCHAR(50),
    RePassword NVARCHAR(50),
    Email NVARCHAR(100)
);

CREATE TABLE Governorate (MUD_ID INTEGER PRIMARY KEY, MUD_NAME NVARCHAR(100));
INSERT INTO Governorate VALUES (1, 'القاهرة'), (2, 'الجيزة');

CREATE TABLE Edara (MUD_ID INTEGER, IDARA_ID INTEGER PRIMARY KEY, IDARA_NAME NVARCHAR(100));
INSERT INTO Edara VALUES (1, 11, 'مصر الجديدة'), (1, 12, 'مدينة نصر'), (2, 21, 'الدقى');

CREATE TABLE schools (MUD_ID INTEGER, IDARA_ID INTEGER, STAGE_ID INTEGER, BCH_CODE INTEGER PRIMARY KEY, BCH_DESC NVARCHAR(100));
INSERT INTO schools VALUES
    (1, 11, 20, 1101, 'مدرسة النقراشى الثانوية'),
    (1, 11, 20, 1102, 'مدرسة مصر الجديدة الثانوية بنات'),
    (1, 11, 10, 1103, 'مدرسة الشهيد أحمد الإعدادية'),
    (1, 12, 20, 1201, 'مدرسة مدينة نصر الثانوية'),
    (2, 21, 20, 2101, 'مدرسة الأورمان الثانوية');

CREATE TABLE SurveyDmain (DomainID INTEGER PRIMARY KEY, DomainText NVARCHAR(100), Domain_Decription NVARCHAR(400), SpecialStudy NVARCHAR(100));
INSERT INTO SurveyDmain VALUES
    (1, 'اللغوى', 'القدرة على استخدام الكلمات شفهيا وكتابيا', 'أدبى'),
    (2, 'المنطقى الرياضى', 'القدرة على استخدام الأرقام والاستدلال المنطقى', 'علمى رياضة'),
    (3, 'البصرى المكانى', 'القدرة على تخيل الأشكال والصور والعلاقات المكانية', 'علمى علوم'),
    (4, 'الطبيعى', 'القدرة على ملاحظة الطبيعة وتصنيف الكائنات', 'زراعى');

CREATE TABLE SurveyItem (ItemNo INTEGER PRIMARY KEY, ItemCode NVARCHAR(20), ItemText NVARCHAR(400), ItemResultText NVARCHAR(400), DomainID INTEGER);
INSERT INTO SurveyItem VALUES
    (1, 'Ling01', 'أحب قراءة الكتب والقصص', 'حب القراءة', 1),
    (2, 'Ling02', 'أستطيع التعبير عن أفكارى بالكتابة بسهولة', 'القدرة على التعبير الكتابى', 1),
    (3, 'Ling03', 'أستمتع بالنقاش والحوار مع الآخرين', 'الطلاقة فى الحديث', 1),
    (4, 'Logic01', 'أحب حل المسائل الرياضية', 'حب الرياضيات', 2),
    (5, 'Logic02', 'أبحث عن سبب حدوث الأشياء', 'التفكير المنطقى', 2),
    (6, 'Logic03', 'أستمتع بألعاب الألغاز والشطرنج', 'حل المشكلات', 2),
    (7, 'Visual01', 'أتذكر الأماكن والصور بسهولة', 'الذاكرة البصرية', 3),
    (8, 'Visual02', 'أحب الرسم والتلوين', 'الخيال البصرى', 3),
    (9, 'Visual03', 'أقرأ الخرائط والرسوم البيانية بسهولة', 'إدراك العلاقات المكانية', 3),
    (10, 'Natural01', 'أحب رعاية النباتات والحيوانات', 'حب الكائنات الحية', 4),
    (11, 'Natural02', 'ألاحظ التغيرات فى الطقس والطبيعة', 'دقة الملاحظة', 4),
    (12, 'Natural03', 'أهتم بالمحافظة على البيئة', 'الاهتمام بالبيئة', 4);

CREATE TABLE SurveyItemsResponse (
    StudentCode INTEGER PRIMARY KEY,
    Ling01 INTEGER NOT NULL DEFAULT 0, Ling02 INTEGER NOT NULL DEFAULT 0, Ling03 INTEGER NOT NULL DEFAULT 0,
    Logic01 INTEGER NOT NULL DEFAULT 0, Logic02 INTEGER NOT NULL DEFAULT 0, Logic03 INTEGER NOT NULL DEFAULT 0,
    Visual01 INTEGER NOT NULL DEFAULT 0, Visual02 INTEGER NOT NULL DEFAULT 0, Visual03 INTEGER NOT NULL DEFAULT 0,
    Natural01 INTEGER NOT NULL DEFAULT 0, Natural02 INTEGER NOT NULL DEFAULT 0, Natural03 INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE StudentResult (StudentCode INTEGER, Domain_code INTEGER, Domain_Result INTEGER);

CREATE TABLE StudentCommunty (StudentCode INTEGER, Comment NVARCHAR(4000), CommentDate DATETIME);
