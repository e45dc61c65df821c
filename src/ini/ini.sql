-- Schema of a .Bill file (an SQLite database reached through CommonClass.Connection). The build
-- turns it into the blank template ini/ini.bil beside App.exe, which NewFile copies.
-- BackImage and C_PayPassword are created by the designer when first needed; the C_<class>
-- data tables by publishing. The build fills S_PinYin from Unihan's readings (pinyin.sed).
Create Table S_Ini (FGuid Text(36) Primary Key, FSection Text(50), FKeyName Text(100), FKeyValue Text(255));
Create Table S_Pages (FGuid Text(36) Primary Key, FPage Int, FCaption Text(50), FPaperName Text(50), FSize Int,
  FWidth Int, FHeight Int, FTop Int, FLeft Int, FOrientation Int, FDeviceName Text(255), FBackImage Text(255));
Create Table S_Controls (FGuid Text(36) Primary Key, S_Pages Text(36), S_Class Text(36), FType Text(50), FBackColor Int,
  FTabIndex Real, FTransparency Int, FVisible Boolean, FAllowEdit Boolean, FIsPrint Boolean, FIsLock Boolean,
  FLeft Int, FTop Int, FWidth Int, FHeight Int, FColCount Int, FRowCount Int);
Create Table S_Row (FGuid Text(36) Primary Key, S_Controls Text(36), FIndex Int, FTop Int, FHeight Int, FAlignV Int,
  FSplitRow Int, FFormat Text(100), FPara Text(50), FPre Text(255), FSuf Text(255), FFontName Text(100), FFontSize Real,
  FFontUnderline Boolean, FFontStrikethrough Boolean, FFontBold Boolean, FFontItalic Boolean, FFontColor Int,
  FWordWrap Boolean, S_ClassField Text(36));
Create Table S_Col (FGuid Text(36) Primary Key, S_Controls Text(36), FIndex Int, FLeft Int, FWidth Int, FAlignH Int,
  FSplitCol Int, FFormat Text(100), FPara Text(50), FPre Text(255), FSuf Text(255), FFontName Text(100), FFontSize Real,
  FFontUnderline Boolean, FFontStrikethrough Boolean, FFontBold Boolean, FFontItalic Boolean, FFontColor Int,
  FWordWrap Boolean, S_ClassField Text(36));
Create Table S_Class (FGuid Text(36) Primary Key, FCode Text(100), FName Text(100), FIsTree Boolean, FIsEnum Boolean,
  FIsSystem Boolean, FParent Text(100), FCreateTime Text(20), FUpdateTime Text(20), FDescription Text(255),
  FScript Text, FTableInfo Int);
Create Table S_ClassField (FGuid Text(36) Primary Key, S_Class Text(36), FName Text(100), FCode Text(100),
  FTableName Text(100), FSource Int, FOrder Int, FFieldType Int, FClassLevel Int, FIsSystem Boolean, FAllowEdit Boolean,
  FObject Text(36), FDefaultValue Text(255), FExpressions Text, FAction Text, FRelationFields Text);
Create Table S_PinYin (FText Text(1) Primary Key, FPinYin Text(10));
Create Table C_BillDef (FGuid Text(36) Primary Key, FCode Text(100), FName Text(100), FHelpCode Text(100),
  FDescription Text(255), FHeadTable Text(255), FEntryTables Text(255), FFootTable Text(255));
Create Table T_Ini (FFileName Text(100), FSection Text(50), FKeyName Text(100), FKeyValue Text(255));
