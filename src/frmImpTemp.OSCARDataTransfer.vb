' Copies one value per EU-27 region from the Access database at nuts3db into the table named by
' selected_RVC, and includes helpers that release COM objects and end Excel processes. A toolbar
' click runs transfer_oscar_data_to_solvavo_nuts3_db. That routine opens the database through DAO
' and reads every [01 NUTS3] row flagged [EU-27] = 'Y'. For each row it gets a value from
' get_RVC_data_dist_trans and writes it into the matching NUTS3_Code row of the target table.
' selected_RVC is fixed, so each pass runs only the "Adaptation RVC Pollination" branch. The DAO
' engine is released through ReleaseObject in a Finally block, so it is released even when the
' transfer throws.
Imports System.Data.OleDb

Partial Public Class frmImpTemp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls ReleaseComObject until the returned reference count drops to zero, so a wrapper that
    ''' was handed out several times is fully released. Any exception, such as obj not being a COM
    ''' object, is swallowed.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            Dim intRel As Integer = 0
            Do
                intRel = System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            Loop While intRel > 0
        Catch ex As Exception
            obj = Nothing
        Finally
            ' Runs whether or not the release succeeded. It forces a collection and waits for
            ' finalizers so the released wrappers are cleaned up before the caller goes on.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub

    Private Sub Kill_XL()
        Dim allExcels(1) As Process

        ' Every process named EXCEL on the machine is killed, including ones this program did not
        ' start.
        allExcels = Process.GetProcessesByName("EXCEL")
        For Each runningApp As Process In allExcels
            runningApp.Kill()
        Next
    End Sub


    ''' <summary>
    ''' Kills only the first EXCEL process whose start time lies in the inclusive range datestart to
    ''' dateEnd, then returns. With a window of 10:00:00 to 10:00:05 and processes started at 09:00
    ''' and 10:00:02, only the second one is ended. If none falls in the window, nothing is killed.
    ''' </summary>
    Private Sub End_Excel_App(ByVal datestart As Date, ByVal dateEnd As Date)
        Dim allExcels() As Process
        allExcels = Process.GetProcessesByName("EXCEL")
        For Each runningApp As Process In allExcels
            If runningApp.StartTime >= datestart And runningApp.StartTime <= dateEnd Then
                runningApp.Kill()
                Exit Sub
            End If
        Next

    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ' The transfer runs synchronously on the UI thread, so the wait cursor stays until it
        ' returns.
        Cursor.Current = Cursors.WaitCursor

        '#### Transfer of RVC data from OSCAR CNET to SOLVAVO database
        transfer_oscar_data_to_solvavo_nuts3_db()

        Cursor.Current = Cursors.Default

    End Sub


    ''' <summary>
    ''' For each flagged region it updates at most one existing row in the target table. Missing
    ''' target rows are skipped, not inserted, and the source table is only read.
    ''' </summary>
    Public Sub transfer_oscar_data_to_solvavo_nuts3_db()
        Dim sSQL As String
        Dim sSQL2 As String

        Dim dataset As DAO.Database
        Dim DBE As DAO.DBEngine

        Dim RVC_data As Object
        Dim NUTS3_ID As Object
        Dim NUTS0 As Object
        Dim NUTS3_code As Object
        Dim sensitivity_class_name As Object
        Dim sensitivity_CID As Object

        ' Sets both the target table name and which If branch runs. Each branch compares this same
        ' string, so at most one branch executes per region.
        Dim selected_RVC As Object = "Adaptation RVC Pollination"
        Dim selected_RVC2 As Object
        ' Passed unchanged to parameter_class_convert_toID in the two class-name branches.
        selected_RVC2 = Nothing
        Dim source_rs As DAO.Recordset
        Dim target_rs As DAO.Recordset
        Dim count As Object
        Dim numrec As Object
        Dim sScenarioID As Object = 11 '11 for REF, 14 for B2

        DBE = New DAO.DBEngine
        Try
        ' The two False arguments open the database non-exclusively and not read-only, so the Edit
        ' and Update calls below can write.
        dataset = DBE.OpenDatabase(nuts3db, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        sSQL = "SELECT * from [01 NUTS3] where [EU-27] = 'Y'"

        source_rs = dataset.OpenRecordset(sSQL)

        ' A DAO RecordCount counts only the rows visited so far, so MoveLast is needed first to
        ' get the full total before returning to the first row. On an empty result MoveLast raises
        ' an error, which skips the loop and goes straight to Finally.
        source_rs.MoveLast()
        numrec = source_rs.RecordCount
        source_rs.MoveFirst()
        count = 0
        ' The loop ends on the record counter rather than EOF. With 3 rows, count reaches 3 on the
        ' third row and the loop exits before a MoveNext past the end.
        Do While True

            count = count + 1

            NUTS3_ID = source_rs.Fields("NUTS3_ID").Value
            NUTS0 = source_rs.Fields("NUTS0").Value
            NUTS3_code = source_rs.Fields("NUTS3_Code").Value


            ' Reset for each region so a code, class name or CID from the previous row is never
            ' written into this one.
            RVC_data = Nothing
            sensitivity_class_name = ""
            sensitivity_CID = Nothing
            ' Codes 1 to 20 map to zone names. Any other value, including 0, leaves the class name
            ' empty and the CID Nothing, but the raw value is still written below.
            If selected_RVC = "Ecological zone" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                If RVC_data = 0 Then
                    sensitivity_class_name = ""
                End If
                If RVC_data = 1 Then
                    sensitivity_class_name = "Tropical rain forest"
                End If
                If RVC_data = 2 Then
                    sensitivity_class_name = "Tropical moist decidious"
                End If
                If RVC_data = 3 Then
                    sensitivity_class_name = "Tropical dry"
                End If
                If RVC_data = 4 Then
                    sensitivity_class_name = "Tropical shrubland"
                End If
                If RVC_data = 5 Then
                    sensitivity_class_name = "Tropical desert"
                End If
                If RVC_data = 6 Then
                    sensitivity_class_name = "Tropical mountain"
                End If
                If RVC_data = 7 Then
                    sensitivity_class_name = "Subtropical humid"
                End If
                If RVC_data = 8 Then
                    sensitivity_class_name = "Sub-tropical dry forest"
                End If
                If RVC_data = 9 Then
                    sensitivity_class_name = "Subtropical steppe"
                End If
                If RVC_data = 10 Then
                    sensitivity_class_name = "Subtropical desert"
                End If
                If RVC_data = 11 Then
                    sensitivity_class_name = "Sub-tropical mountain"
                End If
                If RVC_data = 12 Then
                    sensitivity_class_name = "Temperate oceanic forest"
                End If
                If RVC_data = 13 Then
                    sensitivity_class_name = "Temperate continental forest"
                End If
                If RVC_data = 14 Then
                    sensitivity_class_name = "Temperate steppe"
                End If
                If RVC_data = 15 Then
                    sensitivity_class_name = "Temperate desert"
                End If
                If RVC_data = 16 Then
                    sensitivity_class_name = "Temperate mountain"
                End If
                If RVC_data = 17 Then
                    sensitivity_class_name = "Boreal coniferous forest"
                End If
                If RVC_data = 18 Then
                    sensitivity_class_name = "Boreal tundra"
                End If
                If RVC_data = 19 Then
                    sensitivity_class_name = "Boreal mountain"
                End If
                If RVC_data = 20 Then
                    sensitivity_class_name = "Polar"
                End If

                ' The ID lookup happens only when a name was matched. For example, a value of 14
                ' gives "Temperate steppe", which is then converted to its CID.
                If sensitivity_class_name <> "" Then
                    sensitivity_CID = parameter_class_convert_toID(sensitivity_class_name, selected_RVC2)
                End If


                ' The table name goes inside brackets, and any single quote in the code is doubled
                ' so the literal stays valid; a code O'X becomes 'O''X'.
                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                ' Only an existing row for this region is changed. The raw value goes into the
                ' column named after the table, alongside its CID and class name.
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields(selected_RVC).Value = RVC_data ' filled in val
                    target_rs.Fields("CID").Value = sensitivity_CID ' filled in val
                    target_rs.Fields("Class name").Value = sensitivity_class_name ' filled in val
                    ' dbUpdateRegular with Force set to False saves the edited row to the table as
                    ' a normal update.
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If

            ' Same pattern as the ecological zone branch, with codes 1 to 5 mapped to texture
            ' names. Other values leave the name empty and the CID Nothing.
            If selected_RVC = "Soil texture" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                If RVC_data = 0 Then
                    sensitivity_class_name = ""
                End If
                If RVC_data = 1 Then
                    sensitivity_class_name = "Coarse"
                End If
                If RVC_data = 2 Then
                    sensitivity_class_name = "Medium"
                End If
                If RVC_data = 3 Then
                    sensitivity_class_name = "Medium fine"
                End If
                If RVC_data = 4 Then
                    sensitivity_class_name = "Fine"
                End If
                If RVC_data = 5 Then
                    sensitivity_class_name = "Very fine"
                End If
                If sensitivity_class_name <> "" Then
                    sensitivity_CID = parameter_class_convert_toID(sensitivity_class_name, selected_RVC2)
                End If

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields(selected_RVC).Value = RVC_data ' filled in val
                    target_rs.Fields("CID").Value = sensitivity_CID ' filled in val
                    target_rs.Fields("Class name").Value = sensitivity_class_name ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If

            ' This and the other Adaptation branches write only the raw value into the "Class"
            ' column, with no class name or CID lookup.
            If selected_RVC = "Adaptation RVC Dilution" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If

            If selected_RVC = "Adaptation RVC Filtration" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If
            If selected_RVC = "Adaptation RVC Flooding" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If

            If selected_RVC = "Adaptation RVC Soil Erosion" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If
            If selected_RVC = "Adaptation RVC Water provision" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If


            ' This is the branch that runs with the fixed selected_RVC value, writing each
            ' region's value into its "Class" column.
            If selected_RVC = "Adaptation RVC Pollination" Then
                RVC_data = get_RVC_data_dist_trans(NUTS3_ID, sScenarioID, NUTS0)

                sSQL2 = "SELECT * from [" & selected_RVC & "] where [NUTS3_Code] = '" & Convert.ToString(NUTS3_code).Replace("'", "''") & "'"

                target_rs = dataset.OpenRecordset(sSQL2)
                If target_rs.EOF <> True Then
                    target_rs.Edit()
                    target_rs.Fields("Class").Value = RVC_data ' filled in val
                    target_rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False) 'save fields
                End If
                target_rs.Close()
            End If
            ' Checked before MoveNext so the recordset is never moved past its last row.
            If count = numrec Then

                Exit Do
            End If
            source_rs.MoveNext()

        Loop


        ' On the normal path everything is closed here. dataset is then Nothing, so the Finally
        ' block does not close it a second time.
        source_rs.Close()
        source_rs = Nothing
        target_rs = Nothing
        dataset.Close()
        dataset = Nothing
        Finally
            ' Closing the database also closes any recordsets still open on it.
            If dataset IsNot Nothing Then
                ' Reached only when an exception left the database open.
                dataset.Close()
                dataset = Nothing
            End If
            ' The DAO engine is a COM object, so it is released explicitly on every path,
            ' including after an error.
            ReleaseObject(DBE)
        End Try

    End Sub


End Class
