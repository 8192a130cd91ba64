' Builds the ranking grid's columns and rows from two Access databases through DAO. Criteria for
' the current ranking are read from the current database, and each one adds a Min, Avr and Max
' column under a shared header. For each criterion, candidate features are read from the other
' database, and each distinct feature that passes the filters becomes one row. Three Overall
' columns are added only when at least one criterion exists. Set SOLVAVO_only before calling
' SetupRankingGrid, because the row filter reads it.
Partial Public Class frmRankFeatures
    Inherits System.Windows.Forms.Form

    Public SOLVAVO_only As Boolean

    Sub SetupRankingGrid()
        

        Dim Rst2 As DAO.Recordset
        Dim Rst3 As DAO.Recordset
        Dim Rst4 As DAO.Recordset

        Dim ColCaption As Object
        Dim ColLabel As Object
        Dim SQL As String
        Dim SQL3 As String
        Dim TID_ As Object
        Dim IID_ As Object
        Dim FID_ As Object
        Dim Col As Object
        Dim i As Object
        Dim Sname As Object
        Dim temp As Object

        Dim Sc As Object
        Dim Ntotal As Object

        Dim SC_Q As Object
        Dim Ntotal_Q As Integer

        Dim temp1 As Object
        Dim temp2 As Object
        Dim temp3 As Object
        Dim temp4 As Object
        Dim temp5 As Object
        Dim temp6 As Object
        Dim temp7 As Object
        Dim test As Boolean

        Dim efadb As DAO.Database
        Dim solvavo_DBE As DAO.DBEngine
        Dim fmdb As DAO.Database
        Dim fm_DBE As DAO.DBEngine

        solvavo_DBE = New DAO.DBEngine
        efadb = solvavo_DBE.OpenDatabase(Module1.efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")

        ' Clearing both rows and columns lets the method run again without stacking a second set
        ' of columns.
        Me.RankingGrid.Rows.Clear()
        Me.RankingGrid.Columns.Clear()

        Me.RankingGrid.Columns.Add("FID", "FID")
        Me.RankingGrid.Columns.Add("Feature", "Feature")

        fm_DBE = New DAO.DBEngine
        fmdb = fm_DBE.OpenDatabase(Module1.current_fmdb, False, False)


        SQL = "SELECT * from [Criteria] where [RID] = " & Module1.current_ranking_ID
        Rst3 = fmdb.OpenRecordset(SQL)

        ' With no criteria, control jumps to the cleanup at label 1000, so the grid keeps only the
        ' FID and Feature columns.
        If Rst3.EOF = True Then
            Rst3.Close()
            GoTo 1000
        End If
        ' MoveLast makes DAO count every row before RecordCount is read, and MoveFirst then
        ' rewinds.
        Rst3.MoveLast()

        Ntotal = CType(Rst3.RecordCount, Integer)
        Rst3.MoveFirst()

        SC_Q = 0
        Do Until Rst3.EOF = True
            SC_Q = SC_Q + 1
            TID_ = Rst3.Fields("TID").Value
            IID_ = Rst3.Fields("IID").Value
            Sname = ""

            ' A TID of 0 takes its header from the fixed list by IID; any other TID takes it from
            ' get_impact_name_central.
            If TID_ = 0 Then
                If IID_ = 1 Then Sname = "Ecosystem services"
                If IID_ = 2 Then Sname = "Biodiversity"
                If IID_ = 3 Then Sname = "Management"
                If IID_ = 4 Then Sname = "Land taken out of production"
                If IID_ = 5 Then Sname = "Feature diversity index"
            Else
                Sname = get_impact_name_central(IID_, TID_, 3)
            End If
            ' Keys such as "0-2-Min" stay unique per criterion, while all three columns share the
            ' same header text.
            Me.RankingGrid.Columns.Add(TID_ & "-" & IID_ & "-Min", CType(Sname, String))
            Me.RankingGrid.Columns.Add(TID_ & "-" & IID_ & "-Avr", CType(Sname, String))
            Me.RankingGrid.Columns.Add(TID_ & "-" & IID_ & "-Max", CType(Sname, String))


            SQL3 = ""
            ' For TID 0 with IID 4 or 5, all of Features is read; for TID 0 with a lower IID, the
            ' IID is matched against [TID], so TID 0 and IID 2 gives "where [TID] = 2".
            If TID_ = 0 Then
                If IID_ >= 4 Then
                    SQL3 = "SELECT * from [Features]"
                Else
                    SQL3 = "SELECT * from [Feature-Impact-All-Levels] where [TID] = " & IID_
                End If
            Else
                SQL3 = "SELECT * from [Feature-Impact-All-Levels] where [TID] = " & TID_ & " and [IID] = " & IID_
            End If


            Rst4 = efadb.OpenRecordset(SQL3)

            ' The guard avoids calling MoveLast on an empty set; Sc is then 0, and the loop ends
            ' at once on EOF.
            If Rst4.EOF = False Then Rst4.MoveLast()

            Sc = CType(Rst4.RecordCount, Integer)
            If Rst4.EOF = False Then Rst4.MoveFirst()

            i = 0
            Do Until Rst4.EOF = True
                i = i + 1

                ' The Features table keys on "Feature ID", while the impact table uses "FID".
                If TID_ = 0 And IID_ >= 4 Then
                    FID_ = Rst4.Fields("Feature ID").Value
                Else
                    FID_ = Rst4.Fields("FID").Value
                End If

                If Me.SOLVAVO_only = True Then
                    temp7 = is_feature_solvavo(FID_, current_MSID, current_SOLVAVO_year)
                    If temp7 = False Then GoTo 111
                End If


                temp = can_feature_be_new(FID_)
                If temp = "N" Then GoTo 111

                ' This scan keeps each FID to one row even when several criteria return it.
                For Me_row As Integer = 0 To RankingGrid.Rows.Count - 1
                    temp2 = Me.RankingGrid.Rows.Item(Me_row).Cells.Item("FID").Value
                    If FID_ = temp2 Then GoTo 111
                Next

                Me.RankingGrid.Rows.Add()
                Dim last_row As Object
                last_row = Me.RankingGrid.Rows.Count - 1
                Me.RankingGrid.Rows.Item(CType(last_row, Integer)).Cells.Item("FID").Value = FID_
                Me.RankingGrid.Rows.Item(CType(last_row, Integer)).Cells.Item("Feature").Value = get_feature_name(FID_)
111:

                ' Skipped records also reach label 111 and are counted in i, so the loop stops
                ' after Sc records.
                If i = Sc Then Exit Do
                Rst4.MoveNext()
            Loop
            Rst4.Close()
            If SC_Q = Ntotal Then Exit Do
            Rst3.MoveNext()
        Loop
        Rst3.Close()


        Me.RankingGrid.Columns.Add("Overall-Min", "Overall")
        Me.RankingGrid.Columns.Add("Overall-Avr", "Overall")
        Me.RankingGrid.Columns.Add("Overall-Max", "Overall")

1000:

        ' Both the normal path and the empty-criteria jump end here, where both databases are
        ' closed.
        Rst4 = Nothing
        efadb.Close()
        efadb = Nothing
        Rst3 = Nothing
        fmdb.Close()
        fmdb = Nothing


    End Sub


End Class
