-- A sample story, read after SaveTheCatStory.sql: the screenplay row with the values a new story
-- gets (frmMain.PopulateDefaultsInFile), its empty current logline, the default colour codes, the
-- 15 beats, the 55 greenlight answers and the 15 script element types. The title is the parameter
-- @Title.
INSERT INTO Screenplay (ScreenplayID, ScreenplayTitle, CreateDate, PageCount, ScreenplayGUID, WindowState,
    ParentWindowWidth, ParentWindowHeight, LogLineSplitterDistance, GeneralNotesSplitterDistance,
    BeatsSplitterDistance, BoardSplitterDistance, BoardWidth, BoardHeight, BoardZoomFactor,
    StandardFontSetting, BoardView, BoardListSortMethod)
VALUES (1, @Title, datetime('now'), 110, lower(hex(randomblob(16))), 2, 1024, 768, 15, 80, 40, 60, 2508, 712, 1, 1, 1, 1);
INSERT INTO Logline (ScreenplayID, Logline, CurrentLoglineFlag) VALUES (1, '', 1);
INSERT INTO ColorCode (ColorCodeID, ScreenplayID, Description, RedValue, GreenValue, BlueValue, AlphaValue)
VALUES (1, 1, 'Major Turns', 255, 0, 0, 255), (2, 1, 'A Story', 0, 112, 192, 255),
       (3, 1, 'B Story', 0, 176, 80, 255), (4, 1, 'C Story', 255, 192, 0, 255);
WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 15)
INSERT INTO Beat (ScreenplayID, BeatNumber) SELECT 1, i FROM n;
WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 55)
INSERT INTO GreenlightChecklistQuestion (ScreenplayID, QuestionNumber, Answer) SELECT 1, i, 'N' FROM n;
INSERT INTO ScriptElement (ElementType, LeftIndent, RightIndent, Alignment)
VALUES ('Scene Heading', 1.5, 7.5, 'Left'), ('Action', 1.5, 7.5, 'Left'), ('Character', 3.5, 7.25, 'Left'),
       ('Dialogue', 2.5, 6, 'Left'), ('Transition', 5.5, 7.0, 'Right'), ('Parenthetical', 3.0, 5.5, 'Left'),
       ('DDL-Character', 2.5, 4.5, 'Left'), ('DDL-Parenthetical', 3.0, 4.5, 'Left'), ('DDL-Dialogue', 1.5, 4.5, 'Left'),
       ('DDR-Character', 5.5, 7.5, 'Left'), ('DDR-Parenthetical', 6.0, 7.5, 'Left'), ('DDR-Dialogue', 4.5, 7.5, 'Left'),
       ('New Act', 1, 7.5, 'Center'), ('End Of Act', 1, 7.5, 'Center'), ('Teaser', 1, 7.5, 'Center');
