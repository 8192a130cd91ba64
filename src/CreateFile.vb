' Builds and upgrades the program's Access database files through DAO. CreateNewMDB makes an empty
' file and then lays out one of three table sets. Only the full layout includes a Version table,
' and set_file_version stamps that table with current_userfile_version. file_structure_update
' brings an older file forward by running the FSU_ steps in ascending order and then stamping it,
' so each step can assume the tables and fields of the levels below it. store_file_settings,
' load_file_settings and new_file_defaults move the program's global settings between memory and
' the Settings table. Each routine that opens a file with OpenDatabase closes it before returning.
Imports DAO

Module CreateFile
    ''' <summary>
    ''' Named numeric values. Of these, only dbVersion20 is used in this module: it is the
    ''' Attributes value given to the ID fields that the comments mark as autonumber.
    ''' </summary>
    Public Const dbVersion10 = 1
    Public Const dbVersion11 = 8
    Public Const dbVersion20 = 16
    Public Const dbVersion30 = 32
    Public Const dbVersion40 = 64

    ''' <summary>
    ''' Upgrades a file whose stored version is user_version, one level at a time. The tests are
    ''' independent Ifs rather than ElseIf, so a low version falls through every later step. For
    ''' example, user_version 5 runs FSU_5to6, then FSU_6to7 with FS_to_AA, then FSU_7to8, and then
    ''' stamps the file. A file already at 8 or higher runs no step but is still stamped.
    ''' </summary>
    Sub file_structure_update(sfile, ByVal user_version)

        ' The steps append fields and tables that must not already exist. A wrong user_version
        ' would re-add an existing field or table and make the DAO call fail.
        If user_version < 5 Then FSU_4to5(sfile)
        If user_version < 6 Then FSU_5to6(sfile)
        ' On a single-line If, the colon keeps FS_to_AA inside the condition, so the Farm Size
        ' rename happens only for files below version 7.
        If user_version < 7 Then FSU_6to7(sfile) : FS_to_AA(sfile)
        If user_version < 8 Then FSU_7to8(sfile)

        ' Stamping comes last, so a step that throws leaves the old version in place.
        set_file_version(sfile)
    End Sub
    ''' <summary>
    ''' Adds AID to an existing table. The field is appended after the table's current fields,
    ''' whereas the full new-file layout places AID second, so code should read it by name.
    ''' </summary>
    Sub FSU_4to5(sfile)

        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        ' The two False arguments open the file non-exclusively and writable; the upgrade has to
        ' be able to change the schema.
        db = engine.OpenDatabase(sfile, False, False)


        ' Looking up the table by name raises an error if the file has no such table, so this step
        ' expects a file made with the full layout.
        tdnew = db.TableDefs("Impact (aggregated) Group")
        With tdnew
            fdnew = .CreateField("AID", DataTypeEnum.dbLong)
            ' Appending to a TableDef that is already in the TableDefs collection changes the
            ' stored table at once; no TableDefs.Append is needed.
            tdnew.Fields.Append(fdnew)
        End With


        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing
    End Sub

    ''' <summary>
    ''' Brings a version-5 file to 6. It creates Ranking List and Ranking Settings with the same
    ''' fields the full layout gives them. It also appends RID to Ranking, and RID and Weight to
    ''' Criteria, after their existing fields.
    ''' </summary>
    Sub FSU_5to6(sfile)


        'create the table first
        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        db = engine.OpenDatabase(sfile, False, False)

        'Rankings
        tdnew = db.CreateTableDef("Ranking List")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            ' This is the auto-increment attribute the new-file layout also sets, so upgraded and new
            ' files get the same autonumber RID.
            fdnew.Attributes = dbVersion20
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Ranking name", DataTypeEnum.dbText, 31)
            fdnew.AllowZeroLength = False
            tdnew.Fields.Append(fdnew)
        End With
        ' A new TableDef exists in the file only after it is appended to db.TableDefs. Existing
        ' tables, by contrast, are changed in place as their fields are appended.
        db.TableDefs.Append(tdnew)

        'RankingSettings
        tdnew = db.CreateTableDef("Ranking Settings")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Setting", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)


        ' Ranking and Criteria must already exist here. Upgraded copies end up with the new
        ' columns last, while new files have RID first.
        tdnew = db.TableDefs("Ranking")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With

        tdnew = db.TableDefs("Criteria")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Weight", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With


        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing

    End Sub


    ''' <summary>
    ''' Brings a version-6 file to 7 by adding TeltaFen Impact. Its fields match the Impact table
    ''' with SNHID inserted after FID, and they are identical to the table the full layout creates.
    ''' </summary>
    Sub FSU_6to7(sfile)


        'create the table first
        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        db = engine.OpenDatabase(sfile, False, False)

        'TeltaFen Impact table

        tdnew = db.CreateTableDef("TeltaFen Impact")
        With tdnew
            fdnew = .CreateField("LID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SNHID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IType", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range1", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range2", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Scaled", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With

        ' Appending a second table under a name the file already has fails, which is why this runs
        ' only below version 7.
        db.TableDefs.Append(tdnew)


        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing

    End Sub

    ''' <summary>
    ''' Brings a version-7 file to 8 by appending a Double Value to Whole Farm Parameters. The
    ''' new-file layout puts the same field after PID and CID.
    ''' </summary>
    Sub FSU_7to8(sfile)

        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field

        db = engine.OpenDatabase(sfile, False, False)

        'Whole Farm Parameters table
        tdnew = db.TableDefs("Whole Farm Parameters")

        With tdnew
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With

        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing
    End Sub

    ''' <summary>
    ''' Creates the file, then builds the layout tp selects: 1 for the test table, 2 for the full
    ''' program layout, 3 for the template layout. Any other tp leaves a file with no tables.
    ''' </summary>
    Sub CreateNewMDB(FileName As Object, Format As Object, tp As Object)
        'create a new, empty access file ready to use for the package


        Dim DBEngine As Object
        ' This engine is created late-bound by its registered name, whereas the other routines use
        ' the referenced DAO.DBEngine type.
        DBEngine = CreateObject("DAO.DBEngine.36")
        ' The locale string sets the file's language, code page and country for sorting. Format is
        ' passed through as CreateDatabase's option argument.
        DBEngine.CreateDatabase(FileName, ";LANGID=0x0409;CP=1252;COUNTRY=0", Format)

        If tp = &H1 Then
            create_dbstructure(FileName) 'will probably just be used for testing
        ElseIf tp = &H2 Then
            create_dbstructure_fieldman(FileName)
        ElseIf tp = &H3 Then
            create_dbstructure_template(FileName)
        End If

        ' Only the layout from tp 2 creates a Version table. Templates and the test table get none,
        ' so they are never stamped.
        If tp = &H2 Then set_file_version(FileName)
    End Sub

    ''' <summary>
    ''' Writes current_userfile_version into the first row of the Version table. An empty table gets
    ''' a new row instead, so the table holds one row after the first call. The file must have a
    ''' Version table, which only the tp 2 layout creates.
    ''' </summary>
    Sub set_file_version(sFile)

        'current file version 
        ''1: initial version 1 file in 2009
        'x.1.0.3/x.1.4.0:4: changed fields to 10, Weightings in 'Weightings'
        '5: Impact (aggregated) Group table added (1.1.0/1.2.0)
        '6: New Rank feature (1.2.3.1)
        '7: TeltaFen Impact table added (1.3.1)
        '8: change in fields in WholeFarm Parameters (1.3.5)


        Dim query As String
        Dim DBengine As New DAO.DBEngine
        Dim SFDb As Database
        Dim SFrec As Recordset

        SFDb = DBengine.OpenDatabase(sFile, False, False)

        query = "SELECT * from [Version]"
        SFrec = SFDb.OpenRecordset(query)

        ' EOF straight after opening means the table has no rows. Calling Edit there would fail,
        ' so a row is added instead.
        If Not SFrec.EOF Then
            SFrec.Edit()
        Else
            SFrec.AddNew()
        End If

        SFrec.Fields("Version").Value = current_userfile_version

        ' Update has to run before Close; otherwise the pending Edit or AddNew is discarded.
        SFrec.Update(&H1)

        SFrec.Close()
        SFrec = Nothing

        SFDb.Close()
        SFDb = Nothing

    End Sub

    ''' <summary>
    ''' Lays out a template file as four tables. Options pairs two text columns, an option name and
    ''' its setting. The other three tables each hold one Long ID column listing the features, data
    ''' items or parameters that use the template. No Version table is made, so the file is never
    ''' stamped or upgraded.
    ''' </summary>
    Sub create_dbstructure_template(sFile)

        'create the table first
        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        db = engine.OpenDatabase(sFile, False, False)

        'Options table - holds a list of options that are set in the template
        tdnew = db.CreateTableDef("Options")

        With tdnew
            fdnew = .CreateField("Option", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Setting", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Features table - holds a list of features that are going to use the template
        tdnew = db.CreateTableDef("Features")

        With tdnew
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Data items table - holds a list of Data Items that are going to use the template
        tdnew = db.CreateTableDef("Data items")

        With tdnew
            fdnew = .CreateField("DID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Parameters table - holds a list of data parameters that are going to use the template
        tdnew = db.CreateTableDef("Parameters")

        With tdnew
            fdnew = .CreateField("PID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing
    End Sub
    ''' <summary>
    ''' Builds the complete current table layout for a new program file. Every table or field a new
    ''' version adds here also needs an FSU_ step, a test in file_structure_update and a higher
    ''' current_userfile_version. Without them, files made earlier never receive the change.
    ''' </summary>
    Sub create_dbstructure_fieldman(sFile)

        'create the table first
        Dim engine As New DAO.DBEngine
        Dim db, rdb As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        db = engine.OpenDatabase(sFile, False, False)

        ' Settings stores a text name with a Double value. store_file_settings fills it, and
        ' change_MSID and FS_to_AA edit single rows in it.
        tdnew = db.CreateTableDef("Settings")

        With tdnew
            fdnew = .CreateField("Setting", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Groups table

        tdnew = db.CreateTableDef("Groups")

        With tdnew
            ' Group ID is set up as the key that Land rows refer to through their own Group ID
            ' column.
            fdnew = .CreateField("Group ID", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Group name", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Description", DataTypeEnum.dbMemo)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Level", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Parent ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Land table

        tdnew = db.CreateTableDef("Land")

        With tdnew
            fdnew = .CreateField("Land ID", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Land name", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Group ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Data table

        tdnew = db.CreateTableDef("Data")

        With tdnew
            ' Land ID and Parameter ID here are plain Longs, not autonumbers. Each row's value is
            ' kept as text up to 255 characters, alongside a Value ID.
            fdnew = .CreateField("Land ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Parameter ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Parameter name", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Impact table

        tdnew = db.CreateTableDef("Impact")

        ' Impact has the same columns as TeltaFen Impact minus SNHID. FSU_6to7 builds TeltaFen
        ' Impact to match this layout, so changes should be kept in step.
        With tdnew
            fdnew = .CreateField("LID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IType", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range1", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range2", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Scaled", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'TeltaFen Impact table

        tdnew = db.CreateTableDef("TeltaFen Impact")

        With tdnew
            fdnew = .CreateField("LID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SNHID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IType", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range1", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Range2", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Scaled", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With

        db.TableDefs.Append(tdnew)

        'aggregated impact table

        tdnew = db.CreateTableDef("Impact (aggregated)")

        With tdnew
            fdnew = .CreateField("LID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Level", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("TID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Sneg", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Spos", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With

        db.TableDefs.Append(tdnew)


        'aggregated impact group table

        tdnew = db.CreateTableDef("Impact (aggregated) Group")

        With tdnew
            fdnew = .CreateField("GID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("AID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Level", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("TID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Sneg", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Spos", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With

        db.TableDefs.Append(tdnew)

        'Assessments table

        tdnew = db.CreateTableDef("Assessments")

        With tdnew
            fdnew = .CreateField("Assessment ID", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            ' Names are limited to 31 characters and must not be empty. The same rule applies in
            ' the SOLVAVO tables below, which refer to assessments by this name.
            fdnew = .CreateField("Assessment name", DataTypeEnum.dbText, 31)
            fdnew.AllowZeroLength = False
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Target", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Achieved", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)


        tdnew = db.CreateTableDef("Assessment EFAs")

        With tdnew
            fdnew = .CreateField("Assessment name", DataTypeEnum.dbText, 31)
            fdnew.AllowZeroLength = False
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SEID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SOLVAVO ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SOLVAVO Size", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        tdnew = db.CreateTableDef("Assessment SOLVAVO-Features")

        With tdnew
            fdnew = .CreateField("Assessment name", DataTypeEnum.dbText, 31)
            fdnew.AllowZeroLength = False
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SEID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SOLVAVO ID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("LID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Area", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Length", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Number", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Width", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Height", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("SOLVAVO Size", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'whole farm parameters
        tdnew = db.CreateTableDef("Whole Farm Parameters")

        ' This layout already includes Value, which is the field FSU_7to8 appends when upgrading
        ' version-7 files.
        With tdnew
            fdnew = .CreateField("PID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("CID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            'value
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)


        'Criteria table

        tdnew = db.CreateTableDef("Criteria")

        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            ' Criteria ID is the autonumber key; RID is an ordinary Long that links the row to a
            ' Ranking List entry.
            fdnew = .CreateField("Criteria ID", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("TID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Weight", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Ranking table
        tdnew = db.CreateTableDef("Ranking List")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Ranking name", DataTypeEnum.dbText, 31)
            fdnew.AllowZeroLength = False
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        tdnew = db.CreateTableDef("Ranking")

        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("FID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("TID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)    'IID
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("MinAvrMax", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        tdnew = db.CreateTableDef("Ranking Settings")
        With tdnew
            fdnew = .CreateField("RID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Setting", DataTypeEnum.dbText, 255)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)


        'Weightings table
        tdnew = db.CreateTableDef("Weightings")

        With tdnew
            fdnew = .CreateField("TID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("IID", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        'Version control table
        tdnew = db.CreateTableDef("Version")
        With tdnew
            fdnew = .CreateField("Version", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)


        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing
    End Sub


    ''' <summary>
    ''' Overwrites the value of the Settings row named MSID. The row must exist, because Edit on an
    ''' empty recordset raises an error; store_file_settings writes one.
    ''' </summary>
    Sub change_MSID(sFile, ByVal MSID)

        Dim query As String
        Dim DBengine As New DAO.DBEngine
        Dim SFDb As Database
        Dim SFrec As Recordset

        SFDb = DBengine.OpenDatabase(sFile, False, False)

        query = "SELECT * from [Settings] where [Setting] = 'MSID'"
        SFrec = SFDb.OpenRecordset(query)


        ' If several rows match, only the first is changed.
        SFrec.Edit()

        SFrec.Fields("Value").Value = MSID

        SFrec.Update(&H1)

        SFrec.Close()
        SFrec = Nothing

        SFDb.Close()
        SFDb = Nothing

    End Sub

    ''' <summary>
    ''' Renames the Farm Size setting row to Arable Area and leaves its value unchanged. A file with
    ''' no such row is left as it is.
    ''' </summary>
    Sub FS_to_AA(ByVal sFile)

        Dim query As String
        Dim DBengine As New DAO.DBEngine
        Dim SFDb As Database
        Dim SFrec As Recordset

        SFDb = DBengine.OpenDatabase(sFile, False, False)

        query = "SELECT * from [Settings] where [Setting] = 'Farm Size'"
        SFrec = SFDb.OpenRecordset(query)

        ' The recordset is closed before the jump, because the shared exit path below only
        ' releases it. The database is still closed on both paths.
        If SFrec.EOF Then SFrec.Close() : GoTo end_of_sub

        SFrec.Edit()
        SFrec.Fields("Setting").Value = "Arable Area"
        SFrec.Update(&H1)

        SFrec.Close()
end_of_sub:
        SFrec = Nothing

        SFDb.Close()
        SFDb = Nothing
        Exit Sub

    End Sub

    ''' <summary>
    ''' Replaces the whole Settings table with the current global values. Every existing row is
    ''' deleted first, so a file holds only the rows written here and never duplicates them.
    ''' </summary>
    Sub store_file_settings(sFile)

        Dim query As String
        Dim DBengine As New DAO.DBEngine
        Dim SFDb As Database
        Dim SFrec As Recordset
        Dim recnum, i

        SFDb = DBengine.OpenDatabase(sFile, False, False)

        query = "SELECT * from [Settings]"
        SFrec = SFDb.OpenRecordset(query)

        'clear the old settings
        If Not SFrec.EOF Then
            ' RecordCount counts all rows only after the recordset has been moved to its last row;
            ' MoveFirst then returns to the start for deleting.
            SFrec.MoveLast()
            recnum = SFrec.RecordCount
            SFrec.MoveFirst()
            For i = 1 To recnum
                ' Delete leaves the recordset on the removed row, and MoveNext steps to the next
                ' one. With three rows, the loop deletes all three and finishes after the last.
                SFrec.Delete()
                SFrec.MoveNext()
            Next
        End If

        ' Each AddNew and Update pair writes exactly one row. Values go into a Double column, so
        ' each global has to convert to a number.
        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "MSID"
        SFrec.Fields("Value").Value = current_MSID
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "Farm Size"
        SFrec.Fields("Value").Value = farm_area
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "Arable Area"
        SFrec.Fields("Value").Value = arable_area
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "TeltaFen arable Area"
        SFrec.Fields("Value").Value = TeltaFen_arable_area
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "FullSOLVAVOList"
        SFrec.Fields("Value").Value = FullSOLVAVOList
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "WorstBestCase"
        SFrec.Fields("Value").Value = WorstBestCase
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "BasicAdvanced"
        SFrec.Fields("Value").Value = BasicAdvanced
        SFrec.Update(&H1)

        SFrec.AddNew()
        ' The next two rows are stored the other way round: the global goes into the text Setting
        ' column and a fixed negative number into Value, which is how the row is found again.
        SFrec.Fields("Setting").Value = efadb_version
        SFrec.Fields("Value").Value = -1999
        SFrec.Update(&H1)

        SFrec.AddNew()
        ' load_file_settings passes this same -1998 to get_SOLVAVO_data_version_for_assessments
        ' when it reads the year back.
        SFrec.Fields("Setting").Value = current_SOLVAVO_year
        SFrec.Fields("Value").Value = -1998
        SFrec.Update(&H1)

        SFrec.AddNew()
        SFrec.Fields("Setting").Value = "TeltaFen_SE_Baseline"
        SFrec.Fields("Value").Value = TeltaFen_SE_Baseline
        SFrec.Update(&H1)

        SFrec.Close()
        SFrec = Nothing

        SFDb.Close()
        SFDb = Nothing

    End Sub

    ''' <summary>
    ''' Gives a farm file just made by CreateNewMDB the user's default settings and the latest rules
    ''' year, as the batch processing's new files get them (New in the main, assessment and land manager windows).
    ''' </summary>
    Sub new_file_defaults(ByVal f As String)
        ' The areas start at zero and the remaining options come from the default_ globals, so
        ' every new file starts from the same baseline.
        current_MSID = default_MSID
        arable_area = 0
        TeltaFen_arable_area = 0
        farm_area = 0
        FullSOLVAVOList = default_FullSOLVAVOList
        WorstBestCase = default_WorstBestCase
        BasicAdvanced = default_BasicAdvanced
        TeltaFen_SE_Baseline = default_TeltaFen_SE_Baseline
        ' The year is set before efadb_version is looked up, because the lookup takes it as its
        ' argument.
        current_SOLVAVO_year = latest_SOLVAVO_year
        efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
        ' store_file_settings runs after all the globals are assigned, since it writes whatever
        ' they hold at that moment.
        store_file_settings(f)
        set_SOLVAVO_data_version_for_assessments(f)
    End Sub

    ''' <summary>
    ''' Reads into the globals what store_file_settings writes, and the file's rules year (a missing
    ''' or zero year falls back to default_SOLVAVO_year) with its SOLVAVO data version.
    ''' </summary>
    Sub load_file_settings(sFile)
        ' The decimal symbol is harmonised before any of the getters run.
        Call harmonise_decimal_sym()
        current_MSID = get_current_MSID()
        arable_area = get_arable_area()
        TeltaFen_arable_area = get_TeltaFen_arable_area()
        farm_area = get_farm_area()
        FullSOLVAVOList = get_FullSOLVAVOList()
        WorstBestCase = get_WorstBestCase()
        BasicAdvanced = get_BasicAdvanced()
        TeltaFen_SE_Baseline = get_TeltaFen_SE_Baseline()

        current_SOLVAVO_year = get_SOLVAVO_data_version_for_assessments(sFile, -1998)
        If current_SOLVAVO_year = 0 Then current_SOLVAVO_year = default_SOLVAVO_year
        ' The version is looked up only after the year has been resolved, so a file with no stored
        ' year is given the data version for the default year.
        efadb_version = get_database_version("SOLVAVO data", current_SOLVAVO_year)
    End Sub

    ''' <summary>
    ''' Creates a test table with one column of each kind the other layouts use: autonumber Long,
    ''' Long, Single, Double, short text and memo.
    ''' </summary>
    Sub create_dbstructure(sFile)

        'create the table first
        Dim engine As New DAO.DBEngine
        Dim db As Database
        Dim tdnew As TableDef
        Dim fdnew As Field
        db = engine.OpenDatabase(sFile, False, False)

        'Test table
        tdnew = db.CreateTableDef("Test Table")

        With tdnew
            fdnew = .CreateField("ID (autonumber)", DataTypeEnum.dbLong)
            fdnew.Attributes = dbVersion20  'autonumber
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value (long integer)", DataTypeEnum.dbLong)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value (single)", DataTypeEnum.dbSingle)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Value (double)", DataTypeEnum.dbDouble)
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Name (text)", DataTypeEnum.dbText, 30)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
            fdnew = .CreateField("Description (memo)", DataTypeEnum.dbMemo)
            fdnew.AllowZeroLength = True
            tdnew.Fields.Append(fdnew)
        End With
        db.TableDefs.Append(tdnew)

        db.Close()

        fdnew = Nothing
        tdnew = Nothing
        db = Nothing
    End Sub
End Module
