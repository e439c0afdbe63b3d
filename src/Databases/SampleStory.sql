-- A sample story, read after SaveTheCatStory.sql: the screenplay row with the values a new story
-- gets (frmMain.PopulateDefaultsInFile), its empty current logline, the default colour codes, the
-- 15 beats and the 55 greenlight answers. The title is the parameter @Title.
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
