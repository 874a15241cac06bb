-- Seed rows that the programs need to start and that each job needs (none yet). Use database-qualified table names.

-- The nine part types that sessionTools' SessionManager records (PartIDs 1-9), each with the table of its extended rows.
INSERT INTO `garnero_athina`.`tbl_s_Parts` (`ID`, `PartDataTable`, `SessionRecord`) VALUES
  (1, 'tbl_s_SessionsParts_Platform', 1), (2, 'tbl_s_SessionsParts_Question', 1), (3, 'tbl_s_SessionsParts_TestSet', 1),
  (4, 'tbl_s_SessionsParts_LessonVideo', 1), (5, 'tbl_s_SessionsParts_QuestionAnswerVideo', 1), (6, 'tbl_s_SessionsParts_myAnswerVideo', 1),
  (7, 'tbl_s_SessionsParts_HelpVideo', 1), (8, 'tbl_s_SessionsParts_AfterExamQuestionsList', 1), (9, 'tbl_s_SessionsParts_QuestionsIgnored', 1);
