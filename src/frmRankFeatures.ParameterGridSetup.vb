' Builds and filters the form's parameter grids from the Access database. initialise_DGV_Single
' fills DGV_Single with one row per Parameters record and hides the ID column. reset_DGV_Single
' then hides feature parameters and IDs of -4 and below. setup_DGV_Single_parameters_byimpact
' shows again the rows whose IDs are linked to a given feature and impact, so it relies on reset
' having run first. setup_ImpactGrid just rebuilds ImpactGrid's columns.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    Sub initialise_DGV_Single()
        DGV_Single.Columns.Clear()
        DGV_Single.Rows.Clear()
        DGV_Single.Columns.Add("Parameter ID", "Parameter ID")
        DGV_Single.Columns.Add("Item", "Item")
        DGV_Single.Columns.Add("Value", "Value")

        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        'open the MS access db through the DAO engine
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        Dim sqry As String
        sqry = "SELECT * from [Parameters]"
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(sqry)
        ' DAO's RecordCount counts only the records visited so far, so moving to the last record
        ' gives the full count before MoveFirst returns to the start.
        rs.MoveLast()

        Dim pID, pname
        Dim ind, cnt
        cnt = rs.RecordCount
        rs.MoveFirst()
        ind = 0

        ' Stops after cnt records rather than testing EOF. Each record adds a row holding its ID,
        ' the name looked up from that ID, and an empty value.
        Do
            ind = ind + 1
            pID = rs.Fields("Parameter ID").Value
            pname = get_parameter_name_fromID(pID)

            DGV_Single.Rows.Add()
            Dim i = DGV_Single.Rows.Count - 1
            DGV_Single.Rows.Item(i).Cells(0).Value = pID
            DGV_Single.Rows.Item(i).Cells(1).Value = pname
            DGV_Single.Rows.Item(i).Cells(2).Value = ""

            rs.MoveNext()
            If ind = cnt Then
                Exit Do
            End If
        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing

        ' The hidden ID column is still read by the other methods to match rows by parameter ID.
        DGV_Single.Columns(0).Visible = False

    End Sub


    ''' <summary>
    ''' tp = 1 also clears every Value cell. This method only ever hides rows, so IDs from -3 to 0
    ''' keep whatever visibility they already had.
    ''' </summary>
    Sub reset_DGV_Single(tp)
        Dim pID As Object
        Dim j

        j = -1
        Do
            j = j + 1
            ' Example: ID 5 is hidden as a feature parameter, -2 is left as is, and -4 is hidden.
            pID = CInt(DGV_Single.Rows(j).Cells("Parameter ID").Value)
            If tp = 1 Then  ' delete the values in last column
                DGV_Single.Rows(j).Cells("Value").Value = Nothing
            End If
            If pID > 0 Then  ' means a feature parameter: make invisible
                DGV_Single.Rows(j).Visible = False
            End If
            If pID <= -4 Then
                'ids of -4 and below: make invisible
                DGV_Single.Rows(j).Visible = False
            End If
            If j = DGV_Single.Rows.Count - 1 Then
                Exit Do
            End If
        Loop


    End Sub
    Sub setup_ImpactGrid()
        ImpactGrid.Rows.Clear()
        ImpactGrid.Columns.Clear()
        ImpactGrid.Columns.Add("LID", "LID")
        ImpactGrid.Columns.Add("FID", "FID")
        ImpactGrid.Columns.Add("IType", "IType")
        ImpactGrid.Columns.Add("IID", "IID")
        ImpactGrid.Columns.Add("Range1", "Range")
        ImpactGrid.Columns.Add("Value", "Value")
        ImpactGrid.Columns.Add("Range2", "Range Scaled")
        ImpactGrid.Columns.Add("Scaled", "Scaled")
    End Sub

    Sub setup_DGV_Single_parameters_byimpact(FID, IID, tp)

        ' based on fid, iid  find ids of the feature parameters in the table related to the impact
        ' then set these to visible

        Dim sqry As String
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine
        'open the MS access db through the DAO engine
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' The table name comes from tp, so tp = 2 reads [Feature-Impact-Parameters_2]. CLng turns
        ' FID and IID into numbers before they are put into the SQL.
        sqry = "SELECT * from [Feature-Impact-Parameters_" & tp & "] where [FID] = " & CLng(FID) & " and [IID] = " & CLng(IID)
        Dim rs As DAO.Recordset
        rs = db.OpenRecordset(sqry)

        Dim PID, cnt, ind, pos

        ' With no linked parameters, visibility stays unchanged and control jumps to the shared
        ' cleanup.
        If rs.EOF = True Then
            rs.Close()
            GoTo 200
        End If

        rs.MoveLast()
        cnt = rs.RecordCount
        rs.MoveFirst()
        ind = 0
        Do
            ind = ind + 1
            PID = rs.Fields("PID").Value
            pos = -1
            ' Linear scan for the first row whose hidden ID equals PID; a PID with no matching row
            ' changes nothing.
            Do
                pos = pos + 1
                If CInt(DGV_Single.Rows(pos).Cells.Item(0).Value) = PID Then
                    DGV_Single.Rows(pos).Visible = True
                    Exit Do
                End If
                If pos = DGV_Single.Rows.Count - 1 Then
                    Exit Do
                End If
            Loop
            rs.MoveNext()
            If ind = cnt Then
                Exit Do
            End If
        Loop
        rs.Close()

200:

        ' Both paths, with or without matches, reach this cleanup through label 200.
        rs = Nothing
        Dim eof = Nothing
        db.Close()
        db = Nothing

    End Sub


End Class
