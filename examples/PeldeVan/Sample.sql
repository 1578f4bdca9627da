-- The sample export's project database (run after 011_IxviTix/db/Template.sql): the template's
-- seed rows give way to two sections. MH1 - MH2 (flow 1, inspected downstream) has a start
-- observation, one with a flagged clip and one with a photo only; MH3 - MH2 (inspected upstream)
-- has its start observation only. Section reports are Viewer_PDF/<S_ID>.pdf.
DELETE FROM SO_T; DELETE FROM SI_T; DELETE FROM S_T;
UPDATE P_T SET P_Name = 'Sample', P_Path = 'Sample', P_Language = 'en';
INSERT INTO S_T (S_ID, S_Counter, S_Project_ID, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow, S_PipeDia, S_PipeMaterial)
  SELECT '{3F2504E0-4F89-11D3-9A0C-0305E82C3301}', 1, P_ID, 'MH1 - MH2', 'MH1', 'MH2', '1', 300, 'Concrete' FROM P_T;
INSERT INTO S_T (S_ID, S_Counter, S_Project_ID, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow, S_PipeDia, S_PipeMaterial)
  SELECT '{3F2504E0-4F89-11D3-9A0C-0305E82C3302}', 2, P_ID, 'MH3 - MH2', 'MH3', 'MH2', '1', 250, 'Clay' FROM P_T;
INSERT INTO SI_T (SI_ID, SI_Section_ID, SI_Counter, SI_InspName, SI_InspectionDir) VALUES
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3401}', '{3F2504E0-4F89-11D3-9A0C-0305E82C3301}', 1, '1', 'D'),
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3402}', '{3F2504E0-4F89-11D3-9A0C-0305E82C3302}', 1, '1', 'U');
INSERT INTO SO_T (SO_Inspecs_ID, SO_Counter, SO_Position, SO_OpCode, SO_Text, SO_ClipFlag1, SO_ClipFileName1, SO_PhotoFlag1, SO_PhotoFilename1) VALUES
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3401}', 1, 0, 'BCD', 'Start node', 0, NULL, 0, NULL),
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3401}', 2, 3.5, 'FC', 'Crack', -1, 'Clip_0001.mpg', 0, NULL),
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3401}', 3, 12.2, 'RF', 'Roots', 0, NULL, -1, 'Photo_0001.jpg'),
  ('{3F2504E0-4F89-11D3-9A0C-0305E82C3402}', 1, 0, 'BCD', 'Start node', 0, NULL, 0, NULL);
