' Fills Windows Forms lists and grid combo cells with choices read from the Access database at
' efadb, and answers yes/no lookups against that database. Each routine opens its own DAO
' connection, reads one or two recordsets and closes them before returning, so no connection is
' shared between calls. Which features and parameter classes are offered depends on the
' module-level values FullSOLVAVOList, TeltaFen_Mode and current_MSID, so these must be set before
' a populate routine runs. The feature and class routines call the helpers get_feature_name,
' is_parameter_a_clone and is_species_valid.
Imports System.Data.OleDb
Imports System.Reflection


Partial Module Module2
	
    ''' <summary>
    ''' Replaces the drop-down's items with one entry per [Member States] row. Each entry shows the
    ''' member state name and the image from img that the row's Member State ID value selects.
    ''' </summary>
    Sub MS_list_button(ByVal lst As ToolStripDropDownButton, ByVal img As ImageList)
		
        Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim rec_count As Object
		Dim i As Object
		
		dbengine = New DAO.DBEngine
		db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
		
        sql_statement = "SELECT * from [Member States]"
        recordset = db.OpenRecordset(sql_statement)
        ' MoveLast comes before reading RecordCount because a DAO dynaset only counts the rows
        ' visited so far. Moving to the end makes the count cover the whole table.
        recordset.MoveLast()
        rec_count = recordset.RecordCount

        recordset.MoveFirst()
        lst.DropDownItems.Clear()

		' The loop runs a fixed rec_count times and does not test EOF. Each pass reads the current
		' row and then advances one row.
		For i = 1 To rec_count
			lst.DropDownItems.Add(recordset.Fields("Member State Name").Value, img.Images(recordset.Fields("Member State ID").Value))
			recordset.MoveNext()
        Next i

		recordset.Close()
		recordset = Nothing
		db.Close()
		db = Nothing

    End Sub
	
	''' <summary>
	''' Clears the combo and adds one ItemData per member state. Each ItemData is built from the
	''' name and the ID converted to Long.
	''' </summary>
	Sub MS_list_combobox(ByVal lst As ComboBox)
		
		Dim sql_statement As String
		Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim recordset As DAO.Recordset
		Dim rec_count As Object
		Dim i As Object
		
		dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
		
        sql_statement = "SELECT * from [Member States]"
        recordset = db.OpenRecordset(sql_statement)
        recordset.MoveLast()
        rec_count = recordset.RecordCount
        recordset.MoveFirst()
		
		lst.Items.Clear()
		
		For i = 1 To rec_count
            lst.Items.Add(New ItemData(recordset.Fields("Member State Name").Value, CLng(recordset.Fields("Member State ID").Value)))
            recordset.MoveNext()
        Next i

        recordset.Close()
        recordset = Nothing
        db.Close()
        db = Nothing

        ' The first entry is selected only when rows were added, because setting SelectedIndex to
        ' 0 on an empty combo would throw.
        If lst.Items.Count > 0 Then
            lst.SelectedIndex = 0

        End If

    End Sub
	
	''' <summary>
	''' Adds three fixed texts in this order without clearing the cell first, so each call appends
	''' all three again.
	''' </summary>
	Sub pop_grid_combo_settings_software_mode(ByVal cbo As DataGridViewComboBoxCell)
        cbo.Items.Add("SOLVAVO only (TeltaFen Off)")
        cbo.Items.Add("TeltaFen & SOLVAVO")
        cbo.Items.Add("TeltaFen only (SOLVAVO Off)")
    End Sub
	
	''' <summary>
	''' Adds the two fixed texts without clearing, the same way as the routine above.
	''' </summary>
	Sub pop_grid_combo_existingnew(ByVal cbo As DataGridViewComboBoxCell)
		cbo.Items.Add("Existing")
		cbo.Items.Add("New")
	End Sub
	
	''' <summary>
	''' Returns True when [Element-Features] has at least one row for this member state, feature and
	''' year, and False otherwise. The result is typed Object but always holds a Boolean.
	''' </summary>
	Function is_feature_solvavo(ByVal FID As Object, ByVal MSID As Object, ByVal solvavo_year As Object) As Object
		
		Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim query As DAO.QueryDef
		Dim response As Object

        response = False

		dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The values go in through the declared Long parameters rather than being joined into the
        ' SQL. A QueryDef created with an empty name is temporary and is not saved in the
        ' database.
        sql_statement = "PARAMETERS pMSID Long, pFID Long, pYear Long; SELECT * from [Element-Features] where [MSID] = pMSID and [FID] = pFID and [SOLVAVO Year] = pYear"
		query = db.CreateQueryDef("", sql_statement)
		query.Parameters("pMSID").Value = MSID
		query.Parameters("pFID").Value = FID
		query.Parameters("pYear").Value = solvavo_year
		recordset = query.OpenRecordset()
		
		' Only the presence of a first row matters, so no rows are read.
		If recordset.EOF Then
			recordset.Close()
		Else
			response = True
			recordset.Close()
		End If
		recordset = Nothing
		query.Close()
		query = Nothing
		
        db.Close()
        db = Nothing
		
		is_feature_solvavo = response
		Exit Function

    End Function

    ''' <summary>
    ''' Appends feature names to a grid combo cell and skips any name it already holds. The source
    ''' table depends on FullSOLVAVOList, and the TeltaFen_Mode filter applies only in full-list
    ''' mode.
    ''' </summary>
    Sub pop_grid_combo_features(ByVal cbo As DataGridViewComboBoxCell, ByVal solvavo_year As Integer)
		
		Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim rec_count As Object
		Dim i As Object
		Dim response As Object
		Dim test As Integer
        Dim ic As Integer
        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql_statement = ""
		
		If FullSOLVAVOList = 1 Then
            If TeltaFen_Mode > 0 Then
                sql_statement = "SELECT * from [Features]"
            Else
                sql_statement = "SELECT * from [Features] where [TeltaFen only] = False"

            End If
        Else
            ' Outside the full list, only features recorded for current_MSID in solvavo_year are
            ' offered. Their names come from get_feature_name, so several rows with the same name
            ' produce one entry.
            sql_statement = "SELECT * from [Element-Features] where MSID = " & current_MSID & " and [SOLVAVO Year] = " & solvavo_year

        End If

		
		recordset = db.OpenRecordset(sql_statement)
		
        ' This guard avoids calling MoveLast on an empty recordset, which would raise an error.
        ' With no rows, rec_count is 0 and the loop below does not run.
        If Not recordset.EOF Then recordset.MoveLast()
        rec_count = recordset.RecordCount
        If rec_count > 0 Then recordset.MoveFirst()

        For i = 1 To rec_count
			' In full-list mode the short name is read directly. Otherwise the row's FID is turned
			' into a name through get_feature_name.
			If FullSOLVAVOList = 1 Then
				response = recordset.Fields("Feature name short").Value
			Else
				response = get_feature_name(recordset.Fields("FID").Value)
			End If

			' Each new name is compared by ToString with every item already in the cell. For
			' example, rows named A, B, A leave the cell holding A and B.
			test = 0
			For ic = 0 To cbo.Items.Count - 1
				If cbo.Items(ic).ToString = response Then
					test = 1
					Exit For
				End If
			Next ic

			If test = 0 Then
				
				cbo.Items.Add(response)
				
			End If

			recordset.MoveNext()
        Next i

		recordset.Close()


        ' The second pass runs only in full-list mode with TeltaFen_Mode above 0. In that case the
        ' first pass already read every feature, so names repeated here are dropped by the same
        ' check.
        If FullSOLVAVOList = 1 Then

            If TeltaFen_Mode > 0 Then
                sql_statement = "SELECT * from [Features] where [TeltaFen only] = True"
                recordset = db.OpenRecordset(sql_statement)

                recordset.MoveLast()
                rec_count = recordset.RecordCount
                recordset.MoveFirst()

                For i = 1 To rec_count
                    response = recordset.Fields("Feature name short").Value

                    test = 0
                    For ic = 0 To cbo.Items.Count - 1
                        If cbo.Items(ic).ToString = response Then
                            test = 1
                            Exit For
                        End If
                    Next ic

                    If test = 0 Then

                        cbo.Items.Add(response)

                    End If

                    recordset.MoveNext()
                Next i
                recordset.Close()
            End If

        End If

        recordset = Nothing
        db.Close()
        db = Nothing

    End Sub
	
	''' <summary>
	''' Fills a ListBox with the same feature selection as pop_grid_combo_features. The box is
	''' cleared first, so repeated calls do not pile up entries.
	''' </summary>
	Sub listbox_features(ByVal cbo As ListBox, ByVal solvavo_year As Integer)
		
		Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim rec_count As Object
		Dim i As Object
		Dim p As Object
		Dim response As Object

        cbo.Items.Clear()
		
		dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql_statement = ""
		
		If FullSOLVAVOList = 1 Then
            If TeltaFen_Mode > 0 Then
                sql_statement = "SELECT * from [Features]"
            Else
                sql_statement = "SELECT * from [Features] where [TeltaFen only] = False"


            End If
        Else

            sql_statement = "SELECT * from [Element-Features] where MSID = " & current_MSID & " and [SOLVAVO Year] = " & solvavo_year

        End If

		
		recordset = db.OpenRecordset(sql_statement)
		
		If Not recordset.EOF Then recordset.MoveLast()
		rec_count = recordset.RecordCount
		If rec_count > 0 Then recordset.MoveFirst()
		
		i = 0
		' The counter i goes up at the top of each pass. The exit test runs after the add and
		' before MoveNext, so the cursor never moves past the last row. With rec_count = 3, rows 1
		' to 3 are read using two MoveNext calls.
		While rec_count > 0
			i = i + 1
			
			If FullSOLVAVOList = 1 Then
				response = recordset.Fields("Feature name short").Value
			Else
                response = get_feature_name(recordset.Fields("FID").Value)

            End If

            
			
			' p scans from index 0. A match jumps to fgh and skips the Add, while reaching the
			' last index leaves the scan and falls through to Add. The Count check keeps the scan
			' from reading item 0 of an empty box.
			If cbo.Items.Count > 0 Then
				p = - 1
				While 1 = 1
					p = p + 1
					If cbo.Items(p).ToString = response Then
						GoTo fgh
					End If
					If p = cbo.Items.Count - 1 Then
						Exit While
					End If
				End While
			End If
			
			cbo.Items.Add(response)
			
			
' Both the added and the skipped paths meet here, so the counter check and MoveNext run once for
' every row.
fgh: 
			If i = rec_count Then
				Exit While
			End If
			recordset.MoveNext()
		End While
		
        recordset.Close()
        If FullSOLVAVOList = 1 Then
            If TeltaFen_Mode > 0 Then
                sql_statement = "SELECT * from [Features] where [TeltaFen only] = True"
                recordset = db.OpenRecordset(sql_statement)

                recordset.MoveLast()
                rec_count = recordset.RecordCount
                recordset.MoveFirst()

                i = 0
                ' This loop ends the same way as the one above, once i equals rec_count.
                While 1 = 1
                    i = i + 1
                    response = recordset.Fields("Feature name short").Value

                    If cbo.Items.Count > 0 Then
                        p = -1
                        While 1 = 1
                            p = p + 1
                            If cbo.Items(p).ToString = response Then
                                GoTo igh
                            End If
                            If p = cbo.Items.Count - 1 Then
                                Exit While
                            End If
                        End While
                    End If

                    cbo.Items.Add(response)


' Both paths of the second pass meet at this label before the end check.
igh:
                    If i = rec_count Then
                        Exit While
                    End If
                    recordset.MoveNext()
                End While
                recordset.Close()
            End If
        End If

        recordset = Nothing
        db.Close()
        db = Nothing


    End Sub
	
	''' <summary>
	''' Appends the class names of the parameter, or of the parameter it is a clone of. Outside
	''' full-list mode, parameters 59, 58 and 60 keep only classes that is_species_valid accepts,
	''' using codes 18, 19 and 16.
	''' </summary>
	Sub pop_grid_combo_parameter_classes(ByVal PID As Integer, ByVal cbo As DataGridViewComboBoxCell, ByVal solvavo_year As Integer)
        Dim sql_statement As String
        Dim db As DAO.Database
        Dim dbengine As DAO.DBEngine
        Dim recordset As DAO.Recordset
        Dim rec_count As Object
        Dim i As Object
        Dim p As Object
        Dim response As Object
        Dim a As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
		
		
		' A result of 0 means the parameter is not a clone, so its own ID is used. Any other value
		' replaces it.
		a = is_parameter_a_clone(PID)
		If a = 0 Then
			p = PID
		Else
			p = a
		End If
		
		sql_statement = ""
		sql_statement = "SELECT * from [Parameter classes] where [Parameter ID] = " & p
		recordset = db.OpenRecordset(sql_statement)
		
		recordset.MoveLast()
		rec_count = recordset.RecordCount
		recordset.MoveFirst()

		For i = 1 To rec_count
			' Filtering applies only outside full-list mode. Every other parameter ID adds all of
			' its classes.
			If FullSOLVAVOList = 0 Then
				If p = 59 Then
					response = is_species_valid(current_MSID, 18, recordset.Fields("Class ID").Value, solvavo_year)
					If response = False Then
						GoTo abc
					End If
				End If
				
				
				If p = 58 Then
					response = is_species_valid(current_MSID, 19, recordset.Fields("Class ID").Value, solvavo_year)
					If response = False Then
						GoTo abc
					End If
				End If
				
				If p = 60 Then
					response = is_species_valid(current_MSID, 16, recordset.Fields("Class ID").Value, solvavo_year)
					If response = False Then
						GoTo abc
					End If
				End If
			End If
			cbo.Items.Add(recordset.Fields("Class name").Value)
			
' Both added and skipped rows reach this label, so MoveNext runs once for each of the rec_count
' passes.
abc: 
			recordset.MoveNext()
		Next i
		
        recordset.Close()
        recordset = Nothing
        db.Close()
        db = Nothing
    End Sub
	
	''' <summary>
	''' Returns True when [Element CW] has a row for this member state, unit and year. It uses the
	''' same temporary parameterised query pattern as is_feature_solvavo.
	''' </summary>
	Function is_unit_valid_for_MSID(ByVal MSID As Object, ByVal UID As Object, ByVal solvavo_year As Object) As Boolean
		
		Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim query As DAO.QueryDef
		Dim response As Boolean
		
		response = False
		
		dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql_statement = ""
        sql_statement = "PARAMETERS pMSID Long, pUID Long, pYear Long; SELECT * from [Element CW] where [Member State ID] = pMSID and [Unit ID] = pUID and [SOLVAVO Year] = pYear"
        query = db.CreateQueryDef("", sql_statement)
        query.Parameters("pMSID").Value = MSID
        query.Parameters("pUID").Value = UID
        query.Parameters("pYear").Value = solvavo_year
        recordset = query.OpenRecordset()
		
		If recordset.EOF = True Then
			response = False
		Else
			response = True
		End If
		
		recordset.Close()
		recordset = Nothing
		query.Close()
		query = Nothing
        db.Close()
        db = Nothing

        is_unit_valid_for_MSID = response
    End Function
	
	''' <summary>
	''' Only tp = 1 chooses a query and adds items, which are the short names from [Units], appended
	''' without clearing.
	''' </summary>
	Sub pop_grid_combo(ByVal tp As Integer, ByVal cbo As DataGridViewComboBoxCell)
		
		Dim sql_statement As String
		Dim db As DAO.Database
		Dim dbengine As DAO.DBEngine
		Dim recordset As DAO.Recordset
		Dim rec_count As Object
		Dim i As Object

        dbengine = New DAO.DBEngine
        db = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        sql_statement = ""
		If tp = 1 Then
            sql_statement = "SELECT * from [Units]"

        End If
		

        recordset = db.OpenRecordset(sql_statement)
		
		recordset.MoveLast()
		rec_count = recordset.RecordCount
		recordset.MoveFirst()
		
		
		For i = 1 To rec_count


			If tp = 1 Then
				
				cbo.Items.Add(recordset.Fields("Unit Name Short").Value)
				
			End If

			
			recordset.MoveNext()
        Next i
		
		recordset.Close()
		recordset = Nothing
        db.Close()
        db = Nothing

    End Sub
	
End Module
