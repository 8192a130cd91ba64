Imports System.Data.OleDb

Partial Public Class frmLandManager
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes row RIND of DGV_Group to the [Data] table as one record per column for land LID.
    ''' When tp is 1, only the column whose ID equals sPID is written. FID, A, W and the other
    ''' constants stay Nothing unless their column is present in the grid.
    ''' </summary>
    Public Sub save_land_data_group(LID, RIND, sPID, tp)
        'take land data from Data Grid View and save it to the landscape database

        'check for coherence in data
        data_coherence_check_group(RIND)

        'initialise variables
        Dim SL As String
        Dim i
        Dim valID
        Dim dbT As DAO.Database
        Dim dbE As DAO.DBEngine

        'initialise variables
        Dim FID, SNHID, PID, ILCID
        Dim A, SL2, W, LL, t, G, H, ASD, SIR, SWR, IC, CT, R
        Dim rs As DAO.Recordset
        Dim unweighted_size

        'open the database
        dbE = New DAO.DBEngine
        dbT = dbE.OpenDatabase(current_fmdb)

        'define the constant fields for this LID
        FID = Nothing
        SNHID = Nothing
        unweighted_size = Nothing
        A = Nothing
        W = Nothing
        LL = Nothing
        t = Nothing
        H = Nothing
        ASD = Nothing
        SIR = Nothing
        SWR = Nothing
        IC = Nothing
        CT = Nothing
        G = Nothing
        SL2 = Nothing
        R = Nothing

        'loop through each parameter and save data
        i = -1
        ' The loop reads column 0 before testing the end condition, so the grid must have at
        ' least one column.
        Try
        Do
            i = i + 1

            'get the parameter ID from the name of the column on the data grid view
            PID = CInt(DGV_Group.Columns.Item(i).Name)

            If PID = 0 Or PID = -1 Then
                'not a parameter field
                '_____________________No Action_____________________________
            Else
                ' FID is read before the tp filter below, so the impact steps still get the
                ' feature ID when tp = 1 and only one other column is saved.
                If PID = -3 Then
                    'get the constant FID used below
                    FID = get_feature_ID_from_name(DGV_Group.Rows(RIND).Cells.Item(i).Value, 2)
                End If

                If tp = 1 Then
                    'limit to just the ID field
                    If sPID <> PID Then
                        Continue Do
                    End If
                End If

                'select the fields from the data table with the current LID
                SL = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = " & PID
                rs = dbT.OpenRecordset(SL)

                ' Acts as an upsert: EOF means no record exists yet for this Land ID and
                ' Parameter ID, so one is added; otherwise the found record is edited.
                If rs.EOF Then
                    'create a new record for the current Land ID
                    rs.AddNew()
                    rs.Fields("Land ID").Value = LID
                    rs.Fields("Parameter ID").Value = PID
                Else
                    rs.Edit()
                End If

                ' Positive IDs are class parameters: the cell text is stored as Value and its
                ' class code as Value ID. An empty cell (Nothing or DBNull) clears Value ID.
                If PID > 0 Then
                    rs.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    If Not IsNothing(DGV_Group.Rows(RIND).Cells.Item(i).Value) And Not IsDBNull(DGV_Group.Rows(RIND).Cells.Item(i).Value) Then
                        valID = parameter_class_convert_toID(DGV_Group.Rows(RIND).Cells.Item(i).Value, PID)
                        rs.Fields("Value ID").Value = valID
                    Else
                        rs.Fields("Value ID").Value = Nothing
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -2 Then
                    'Presence/absence field
                    rs.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    ' Presence/absence is coded as an empty cell to 0, "Existing" to 1, and
                    ' any other text to 2.
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        rs.Fields("Value ID").Value = 0
                    ElseIf DGV_Group.Rows(RIND).Cells.Item(i).Value = "Existing" Then
                        rs.Fields("Value ID").Value = 1
                    Else
                        rs.Fields("Value ID").Value = 2
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -3 Then
                    'text field
                    rs.Fields("Parameter name").Value = DGV_Group.Columns.Item(i).HeaderText
                    ' Value ID takes FID only when the name cell is non-empty.
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value <> "" Then
                        rs.Fields("Value ID").Value = FID
                    Else
                        rs.Fields("Value ID").Value = Nothing
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -4 Then
                    'Area field
                    rs.Fields("Parameter name").Value = "Area (m²)"
                    ' An empty size cell is written back to the grid as "0", so the grid, the
                    ' stored Value and A all agree. For example, a blank Area is saved as "0"
                    ' and A becomes "0".
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        DGV_Group.Rows(RIND).Cells.Item(i).Value = "0"
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -4
                    'get the constant A used below
                    A = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -5 Then
                    'Width field
                    rs.Fields("Parameter name").Value = "Width (m)"
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        DGV_Group.Rows(RIND).Cells.Item(i).Value = "0"
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -5
                    'get the constant W used below
                    W = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -6 Then
                    'Length field
                    rs.Fields("Parameter name").Value = "Length (m)"
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        DGV_Group.Rows(RIND).Cells.Item(i).Value = "0"
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -6
                    'get the constant LL used below
                    LL = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -7 Then
                    'Number of trees field
                    rs.Fields("Parameter name").Value = "Number of trees"
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        DGV_Group.Rows(RIND).Cells.Item(i).Value = "0"
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -7
                    'get the constant t used below
                    t = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -8 Then
                    'Height field
                    rs.Fields("Parameter name").Value = "Height (m)"
                    If DGV_Group.Rows(RIND).Cells.Item(i).Value = "" Then
                        DGV_Group.Rows(RIND).Cells.Item(i).Value = "0"
                    End If
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -8
                    'get the constant H used below
                    H = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -9 Then
                    'Distance to other SNH field
                    rs.Fields("Parameter name").Value = "Distance to other SNH (m)"
                    ' Unlike area, width, length, tree count and height, the values from here
                    ' on are stored exactly as entered, with no "0" default for empty cells.
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -9

                    'get the constant ASD used below
                    ASD = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -10 Then
                    'Length of edge adjacent/parallel to arable land (no barriers) field
                    rs.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (no barriers) (m)"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -10
                    'get the constant SIR used below
                    SIR = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -11 Then
                    'Distance to arable land (no barriers) field
                    rs.Fields("Parameter name").Value = "Distance to arable land (no barriers) (m)"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -11
                    'get the constant IC used below
                    IC = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -12 Then
                    'Length of edge adjacent/parallel to arable land (with barriers) field
                    rs.Fields("Parameter name").Value = "Length of edge adjacent/parallel to arable land (with barriers) (m)"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -12
                    'get the constant SWR used below
                    SWR = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -13 Then
                    'Distance to arable land (with barriers) field
                    rs.Fields("Parameter name").Value = "Distance to arable land (with barriers) (m)"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -13
                    'get the constant IC used below
                    IC = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -14 Then
                    'Gradient field
                    rs.Fields("Parameter name").Value = "Gradient"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -14
                    'get the constant G used below
                    G = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -15 Then
                    'Slope length field
                    rs.Fields("Parameter name").Value = "Slope length"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -15
                    'get the constant SL2 used below
                    SL2 = DGV_Group.Rows(RIND).Cells.Item(i).Value
                ElseIf PID = -16 Then
                    'Rainfall erosivity field
                    rs.Fields("Parameter name").Value = "Rainfall erosivity"
                    rs.Fields("Value").Value = DGV_Group.Rows(RIND).Cells.Item(i).Value
                    rs.Fields("Value ID").Value = -16
                    'get the constant R used below
                    R = DGV_Group.Rows(RIND).Cells.Item(i).Value
                End If

                'save the field to the landscape database
                rs.Update(1)
                rs.Close()

                ' Rows 106 and 107 are derived from columns 59 and 105. They are rewritten on
                ' every save of their source column so the stored group always matches the
                ' stored species.
                If PID = 59 Then

                    'change CC species to CC groups
                    valID = parameter_class_convert_toID(DGV_Group.Rows(RIND).Cells.Item(i).Value, PID)

                    'open table with data from current LID and parameter ID = 106
                    SL = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 106"
                    rs = dbT.OpenRecordset(SL)

                    If rs.EOF Then
                        'create a new record for the current Land ID in the data table
                        rs.AddNew()
                        rs.Fields("Land ID").Value = LID
                        rs.Fields("Parameter ID").Value = 106
                        ' The name is set only when the derived row is first created; an
                        ' existing row keeps its name.
                        rs.Fields("Parameter name").Value = "CC species groups 1"
                    Else
                        rs.Edit()
                    End If

                    ' When the cell has no class ID, the group is cleared rather than left at
                    ' its previous value.
                    If IsNothing(valID) Then
                        rs.Fields("Value ID").Value = Nothing
                    Else

                        'convert CC species to CC group 
                        rs.Fields("Value ID").Value = convert_CC_species_to_group(valID, 1)
                    End If

                    rs.Update(1)
                    rs.Close()
                End If

                If PID = 105 Then
                    'change CC species to CC groups
                    valID = parameter_class_convert_toID(DGV_Group.Rows(RIND).Cells.Item(i).Value, PID)
                    'select the fields from the data table with the current LID
                    SL = "SELECT * from [Data] where [Land ID] = " & CLng(LID) & " and [Parameter ID] = 107"
                    rs = dbT.OpenRecordset(SL)

                    If rs.EOF Then
                        'create a new record for the current Land ID in the data table
                        rs.AddNew()
                        rs.Fields("Land ID").Value = LID
                        rs.Fields("Parameter ID").Value = 107
                        rs.Fields("Parameter name").Value = "CC species groups 2"
                    Else
                        rs.Edit()
                    End If

                    If IsNothing(valID) Then
                        rs.Fields("Value ID").Value = Nothing
                    Else
                        'convert CC species to CC group 
                        rs.Fields("Value ID").Value = convert_CC_species_to_group(valID, 2)
                    End If


                    rs.Update(1)
                    rs.Close()
                End If
            End If
        Loop Until i = DGV_Group.Columns.Count - 1
        Catch
            ' Closing the database also closes any recordset still open on it.
            dbT.Close()
            Throw
        End Try

        ' All columns are written and the database is closed before the size and impact steps,
        ' which take only LID and so work from the stored values.
        rs = Nothing
        dbT.Close()
        dbT = Nothing

        'end the saving process then calculate the impact        
        unweighted_size = get_unweighted_size(LID)

        'calculate impact
        If TeltaFen_Mode > 0 Then
            ' FID is Nothing here if the grid has no -3 column.
            ILCID = get_SNHID_for_FID(FID)
            setup_TeltaFen_ImpactGrid()
            assess_TeltaFen_impact_new(LID, FID, ILCID, unweighted_size)
            save_TeltaFen_impact_data(LID)
        End If

        If TeltaFen_Mode <= 1 Then
            assess_impact(LID, FID, unweighted_size)
            aggregate_impact_single_feature(LID)
            save_impact_data(LID)
            aggregate_impact_all_features()
        End If

        ' This runs whatever the mode, after the mode-specific impact data is saved.
        save_impact_data_mode(LID)
        update_assessment_data(LID, 1)
        display_impact_single_feature(LID)

        ' Settings for the current database are stored last, after the assessment is updated.
        CreateFile.store_file_settings(current_fmdb)
    End Sub
End Class
