Imports DAO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTeltafenAdmin
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private skipflag As Integer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ImpactGrid As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripComboBox8 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripComboBox9 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PIDBox As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox

#Region "Functions to save to database"
    ''' <summary>
    ''' Save or update impact grid values to database
    ''' To avoid risk of multiple database entries, existing values are first deleted before re-saved back to the database
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub save_feature_lookup_factor_data()
        Dim sqlstring As String
        Dim m, n, p, q, x, y
        Dim wDBEngine As DBEngine
        Dim wDB As Database
        Dim r As Recordset
        Dim featureID, factorID, IID
        Dim z
        Dim num_rows
        Dim num_cells
        Dim checkcodes() As Integer

        featureID = CType(ToolStripComboBox8.SelectedItem, ItemData).s
        IID = CType(ToolStripComboBox9.SelectedItem, ItemData).s
        factorID = CType(ToolStripComboBox1.SelectedItem, ItemData).s
        selected_impact_ID = IID

        ' With no impact chosen, nothing is deleted or saved. Each of the three combo boxes must
        ' have a selection before this point.
        If selected_impact_ID = 0 Then
            Exit Sub
        End If

        'value cells must be numeric before any stored rows are removed
        If Not are_values_numeric(ImpactGrid, From c As DataGridViewColumn In ImpactGrid.Columns Where c.Name = "Single value" Or c.Name = "Value" Select c.Index) Then Exit Sub

        'first delete all existing values.
        Dim DBEngine8 As New DAO.DBEngine
        wDB = DBEngine8.OpenDatabase(efadb, , , "MS Access;PWD=YOUR_DB_PASSWORD")

        sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Parameters] where [FID] = " & featureID & " and [IID] = " & selected_impact_ID & " and [Factor ID] = " & factorID
        r = wDB.OpenRecordset(sqlstring)

        'delete old parameters
        If r.EOF = False Then
            ' DAO reports the full RecordCount only after MoveLast. Without it, num_rows could
            ' cover only the records read so far and some old rows would survive.
            r.MoveLast()
            num_rows = r.RecordCount

            r.MoveFirst()
            For m = 1 To num_rows
                ' All matching rows are deleted before re-adding, so saving the same grid twice
                ' never duplicates rows.
                r.Delete()
                r.MoveNext()
            Next m
        End If

        If ImpactGrid.Columns.Count = 0 Then GoTo crap1

        'then repopulate with current parameters shown in ImpactGrid
        m = -1
        Do
            m = m + 1

            x = ImpactGrid.Columns.Item(m).Name

            ' Every other column was named with its PID when loaded, so CInt(x) converts it back.
            ' The value columns carry no parameter.
            If x = "Single value" Or x = "Value" Then
            Else
                r.AddNew()
                r.Fields("FID").Value = CInt(featureID)
                r.Fields("IID").Value = selected_impact_ID
                r.Fields("Factor ID").Value = CInt(factorID)
                r.Fields("PID").Value = CInt(x)
                r.Update()
            End If

            If m = ImpactGrid.Columns.Count - 1 Then Exit Do
        Loop

crap1:
        r.Close()


        'then delete all existing values.
        sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & featureID & " and [IID] = " & selected_impact_ID & " and [Factor ID] = " & factorID
        r = wDB.OpenRecordset(sqlstring)

        'delete old values
        If r.EOF = False Then
            r.MoveLast()
            num_rows = r.RecordCount

            r.MoveFirst()
            For m = 1 To num_rows
                r.Delete()
                r.MoveNext()
            Next m
        End If

        If ImpactGrid.Columns.Count = 0 Then GoTo crap2

        If ImpactGrid.Rows.Count = 0 Then GoTo crap2

        'then repopulate with current values shown in Impact Grid
        n = -1
        Do
            n = n + 1
            r.AddNew()
            r.Fields("FID").Value = CInt(featureID)
            r.Fields("IID").Value = selected_impact_ID
            r.Fields("Factor ID").Value = CInt(factorID)
            ' RID is the 0-based grid row index. The loader queries RID 0 to row count - 1 one at
            ' a time, so RIDs must stay contiguous from 0.
            r.Fields("RID").Value = n


            ' This assumes exactly one value column. With 3 parameter columns plus "Value",
            ' num_cells is 2 and checkcodes holds indices 0 to 2, one slot per parameter column.
            num_cells = ImpactGrid.Columns.Count - 2
            ReDim checkcodes(num_cells)
            m = -1
            p = -1
            Do
                'update classification code
                m = m + 1

                'get name of parameter (column name)
                x = ImpactGrid.Columns.Item(m).Name

                If x <> "Single value" And x <> "Value" Then
                    'get value in that cell
                    p = p + 1
                    y = ImpactGrid.Rows(n).Cells.Item(m).value
                    checkcodes(p) = y
                Else
                    If IsNothing(ImpactGrid.Rows(n).Cells.Item(m).value) Then
                        ' An empty value cell is written back as "0" so CDbl does not fail and the
                        ' grid shows what was stored.
                        ImpactGrid.Rows(n).Cells.Item(m).value = "0"
                    End If

                    'then update value
                    r.Fields("Value").Value = CDbl(ImpactGrid.Rows(n).Cells.Item(m).value)
                End If


                If m = ImpactGrid.Columns.Count - 1 Then Exit Do
            Loop

            'for updating the classification code, which uniquely identifies a row when viewing the value set
            Array.Sort(Of Integer)(checkcodes)
            z = ""
            For p = 0 To num_cells
                If z <> "" Then z = z & "-"
                z = z & checkcodes(p)
            Next p
            r.Fields("ClassCode").Value = z
            r.Update()

            If n = ImpactGrid.Rows.Count - 1 Then Exit Do
        Loop


        r.Close()
crap2:
        r = Nothing
        wDB.Close()
        wDB = Nothing

        skipflag = 1
        'Now change from reset comboboxes code to save code. Previously, reset code was called to
        'cause a change to the combobox, which called this function. This was causing an infinite loop,
        'so now this boolean skips the loop and allows value changes without saving.
        skipflag = 0

    End Sub

    ''' <summary>
    ''' Get data from database
    ''' </summary>
    ''' <param name="IID"></param>
    ''' <param name="FID"></param>
    ''' <param name="FactorID"></param>
    ''' <remarks></remarks>
    Public Sub get_feature_lookup_factor_data(ByVal IID, ByVal FID, ByVal FactorID)
        'removes all values from the grids before showing
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()

        Dim sqlstring As String
        Dim X, r, m, n, y
        Dim wDBEngine As DBEngine
        Dim wDB As Database
        Dim wRS As Recordset

        Dim DBEngine5 As New DAO.DBEngine
        'open connection to existing database
        wDB = DBEngine5.OpenDatabase(efadb, , , "MS Access;PWD=YOUR_DB_PASSWORD")
        Cursor.Current = Cursors.WaitCursor

        sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
        wRS = wDB.OpenRecordset(sqlstring)

        If wRS.EOF = True Then
            wRS.Close()
            GoTo crap1
        End If

        'FIND OUT IF THERE IS A SINGLE VALUE OR A HEADING
        wRS.MoveLast()
        Dim numrows
        numrows = wRS.RecordCount
        wRS.MoveFirst()
        ' A set with exactly one stored row reloads as the "Single value" layout only when no
        ' parameter rows were saved for it.
        wRS.Close()
        r = 1
        If numrows = 1 Then
            wRS = wDB.OpenRecordset("SELECT * from [TeltaFen Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID)
            If wRS.EOF = True Then r = 2
            wRS.Close()
        End If

        ' The grid is hidden while columns and rows are built. Every exit passes through crap1,
        ' which shows it again and restores the cursor.
        ImpactGrid.Visible = False

        If r = 1 Then
            'CREATE A COLUMN FOR EACH PARAMETER
            sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Parameters] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            wRS = wDB.OpenRecordset(sqlstring)
            If wRS.EOF = True Then
                wRS.Close()
                GoTo crap1
            End If
            wRS.MoveLast()
            Dim numblocks
            numblocks = wRS.RecordCount
            wRS.MoveFirst()
            X = 0
            Do
                X = X + 1
                'make new column for each block
                ImpactGrid.Columns.Add(wRS.Fields("PID").Value, get_parameter_name_fromID(wRS.Fields("PID").Value))
                If X = numblocks Then Exit Do
                wRS.MoveNext()
            Loop
            'add value column
            ImpactGrid.Columns.Add("Value", "Value")
            wRS.Close()
            'add new row for each value
            sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            wRS = wDB.OpenRecordset(sqlstring)
            If wRS.EOF = True Then
                wRS.Close()
                GoTo crap1
            End If
            wRS.MoveLast()
            numrows = wRS.RecordCount
            wRS.MoveFirst()
            ' Rows are created first so Rows(r) exists when each RID is filled in below.
            For X = 1 To numrows
                ImpactGrid.Rows.Add()
                wRS.MoveNext()
            Next X
            wRS.Close()

            'add value info for each row
            r = -1
            Do
                r = r + 1

                sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID & " and [RID] = " & r
                wRS = wDB.OpenRecordset(sqlstring)

                If Not (wRS.EOF = True) Then
                    'set value for [Value] column
                    ImpactGrid.Rows(r).Cells.Item("Value").Value = wRS.Fields("Value").Value

                    n = wRS.Fields("ClassCode").Value
                    Do
                        'parse classcode and populate grid with each parameter's value
                        y = InStr(1, n, "-", CompareMethod.Text) 'classifiction code form: 255-12-255-255-0-0
                        If y = 0 Then
                            X = n
                            m = CInt(X)
                            sqlstring = get_PID(m)
                            ' get_PID returns the PID, which is also the column name, so the value
                            ' lands in that parameter's column.
                            ImpactGrid.Rows(r).Cells.Item(sqlstring).Value = m
                            Exit Do
                        End If
                        X = n
                        m = CInt(X.substring(0, y - 1))
                        sqlstring = get_PID(m)
                        ImpactGrid.Rows(r).Cells.Item(sqlstring).Value = m

                        n = X.substring(y)
                    Loop

                End If

                wRS.Close()

                If r = numrows - 1 Then Exit Do
            Loop

        Else
            'CREATE SINGLE VALUE BOX ON RIGHT
            'add a new column for the single value
            sqlstring = "SELECT * from [TeltaFen Feature-Lookup-Factor-Values] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID
            wRS = wDB.OpenRecordset(sqlstring)
            If wRS.EOF = True Then
                wRS.Close()
                GoTo crap1
            End If
            ImpactGrid.Rows.Clear()
            ImpactGrid.Columns.Clear()
            ImpactGrid.Columns.Add("Single value", "Single value")
            ImpactGrid.Rows.Add()
            ImpactGrid.Rows(0).Cells.Item("Single value").Value = wRS.Fields("Value").Value

            wRS.Close()

        End If

crap1:
        'reset back to original
        wRS = Nothing
        ImpactGrid.Visible = True

        wDB.Close()
        wDB = Nothing
        Cursor.Current = Cursors.Default

    End Sub

    Private Function get_PID(ByVal CID)

        'usually selecting the parameter ID of the classification code provided which is already in a list.
        'if not there, adds a new item to the list refering to the next parameterID
        'retrieved from the database of the classification code provided (ie same structure)
        Dim X, Y

        ' Items(0) would throw on an empty list, so go straight to the database lookup.
        If PIDBox.Items.Count = 0 Then GoTo blah2

        X = -1
        Do
            'check if item
            X = X + 1
            ' This matches on the item's text, which is the class value it was added with. A hit
            ' returns the cached parameter ID without querying the database.
            If CInt(PIDBox.Items(X).ToString) = CID Then
                Y = CType(PIDBox.Items.Item(X), ItemData).s
                Return Y
            End If

            If X = PIDBox.Items.Count - 1 Then Exit Do
        Loop


blah2:

        'get parameterID:
        Y = get_parameterID_from_classID(CID)


        ' Caching the lookup means later rows with the same class value reuse this entry.
        PIDBox.Items.Add(New ItemData(CStr(CID), CLng(Y)))
        Return Y

    End Function

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' An empty name is ignored rather than stored.
        If TextBox1.Text = "" Then Exit Sub

        Dim wDBEngine As DBEngine
        Dim wDB As Database
        Dim sqlstring As String
        Dim wRecordSet As Recordset

        Dim DBEngine1 As New DAO.DBEngine
        wDB = DBEngine1.OpenDatabase(efadb, , , "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Quotes are doubled so names containing an apostrophe still form valid SQL and match.
        sqlstring = "SELECT * from [SNHs] where [SNH Name] = '" & Replace(TextBox1.Text, "'", "''") & "'"
        wRecordSet = wDB.OpenRecordset(sqlstring)

        If wRecordSet.EOF = False Then
            MsgBox("That SNH name already exists. Please enter another name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Name already exists")
            wRecordSet.Close()
            wRecordSet = Nothing
            wDB.Close()
            wDB = Nothing
            Exit Sub
        End If

        ' The recordset is reused for the insert because the name check just showed no row with
        ' this name exists.
        wRecordSet.AddNew()
        wRecordSet.Fields.Item("SNH Name").Value = TextBox1.Text
        wRecordSet.Update()

        wRecordSet.Close()
        wRecordSet = Nothing
        wDB.Close()
        wDB = Nothing

        SNH_list(ListBox1, TextBox1.Text)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If TextBox2.Text = "" Then Exit Sub

        If ListBox1.SelectedIndex = -1 Then Exit Sub

        Dim wDBEngine As DBEngine
        Dim wDB As Database
        Dim sqlstring As String
        Dim wRS As Recordset
        Dim ID, SNHName, X, m, y, z

        ID = CType(ListBox1.SelectedItem, ItemData).s
        SNHName = ListBox1.SelectedItem.ToString

        'check group name is not duplicate
        Dim DBEngine2 As New DAO.DBEngine
        wDB = DBEngine2.OpenDatabase(efadb, , , "MS Access;PWD=YOUR_DB_PASSWORD")

        sqlstring = "SELECT * from [SNHs] where [SNH Name] = '" & Replace(TextBox2.Text, "'", "''") & "'"
        wRS = wDB.OpenRecordset(sqlstring)

        If wRS.EOF = False Then
            wRS.MoveLast()
            Dim numrows
            numrows = wRS.RecordCount
            wRS.MoveFirst()
            For X = 1 To numrows
                ' A match with the selected ID is the record being renamed, so keeping its own
                ' name is not a duplicate.
                If wRS.Fields.Item("SNHID").Value = ID Then
                    'if selected item has same name as in database then ok
                    'continue looping
                Else
                    MsgBox("That SNH name already exists. Please enter another name.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Name already exists")
                    wRS.Close()
                    wRS = Nothing
                    wDB.Close()
                    wDB = Nothing
                    Exit Sub
                End If
                wRS.MoveNext()
            Next X
            wRS.Close()
        End If

        'if no duplicates then save changes
        sqlstring = "SELECT * from [SNHs] where [SNHID] = " & ID
        wRS = wDB.OpenRecordset(sqlstring)

        wRS.Edit()
        wRS.Fields.Item("SNH Name").Value = TextBox2.Text
        wRS.Update()

        wRS.Close()
        wRS = Nothing
        wDB.Close()
        wDB = Nothing

        SNH_list(ListBox1, TextBox2.Text)

    End Sub


End Class
