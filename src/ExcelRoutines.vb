' Builds Excel drop-down and numeric data validation for a parameter input sheet from an Access
' database read through DAO. pick_list_sheet writes one column per parameter on the worksheet
' passed in: the ID goes in header row rowstart+10 and the class names go from row rowstart+11
' down. It then adds fixed Existing/New (-2) and Features (-3) columns and hides those rows.
' data_validation_rules must run after that: it reads names from the active sheet, finds the
' matching header column, and points each row's column C validation at that list range, or at a
' number check for data items. formula_convert and ConvertToLetter turn a column number and a row
' span into an absolute A1 range.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports DAO

Module ExcelRoutines

    ''' <summary>
    ''' Walks the active sheet from row 2 down column A until the first empty cell, and column B
    ''' holds a name that picks the validation put in column C of the same row. Names found in the
    ''' Data Items table get a custom ISNUMBER rule. Every other name gets a list rule over the
    ''' pick-list column that pick_list_sheet wrote for the matching ID. For example, with rowstart
    ''' 2 and the matching header in column 3 whose values fill rows 13 to 15, the list formula is
    ''' =$C$13:$C$15.
    ''' </summary>
    Public Sub data_validation_rules(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, _
                                 ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, _
                                 ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                 ByVal rowstart As Integer, _
                                      ByVal pgbar As ToolStripProgressBar)


        ' Input Data Validation Rules

        pgbar.Value = 0
        ' The progress value is set to the current row number x at the end of each pass.
        pgbar.Maximum = rowstart + 1

        ' =====================================
        ' DAO Database

        Dim dbEngine As New DAO.DBEngine
        Dim efadb1 As DAO.Database

        Dim sqlstr As String

        Dim rsef As DAO.Recordset
        Dim rsef2 As DAO.Recordset


        ' Open the database
        efadb1 = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        Dim x As Object
        Dim y As Object

        Dim new_object As Object
        Dim ival As Object

        Dim icol As Object
        Dim icol_int As Object

        ' param_id holds -3, -2 or a looked-up ID, and it is compared with the numbers in the
        ' pick-list header row.
        Dim param_id As Object
        Dim sheet_rowstart As Object

        Dim str1 As Object
        Dim str2 As Object

        ' Starts at 1 because the loop increments before reading, so the first row examined is row
        ' 2.
        x = 1 ' row start of parameters

        Do
            x = x + 1

            ' xlApp.Cells addresses the active sheet, not xlSheet, so the input sheet must be the
            ' active one when this runs; the first empty column A cell ends the scan.
            If xlApp.Cells(x, 1).value = Nothing Then
                Exit Do
            End If

            ' ========================================================
            ' Find formula name in xlSheet and find the columns numbers
            ' then enter Data Values
            ' =========================================================


            y = xlApp.Cells(x, 2).value

            ' Look for features

            If y = "Feature" Then
                ' -3 and -2 are the header values pick_list_sheet writes over its Features and
                ' Existing/New columns, so these two names skip the database lookup and match
                ' those columns directly.
                param_id = -3
            Else
                If y = "Existing or New" Then
                    param_id = -2
                Else

                    ' Single quotes in the name are doubled so the value stays inside the SQL
                    ' string literal.
                    sqlstr = "SELECT * from [Data Items]" _
                       & " where [Data Item Name] = " & "'" & Replace(CStr(y), "'", "''") & "'"

                    rsef = efadb1.OpenRecordset(sqlstr)

                    ' A match means the row is a data item: it gets a numeric check instead of a
                    ' pick list, then jumps straight to Next_Parameter, skipping the column
                    ' search.
                    If rsef.EOF = False Then

                        ' Data Items Data Type

                        xlApp.Cells(x, 3).Select()

                        xlApp.Selection.NumberFormat = "General"

                        Dim dv As Object

                        dv = xlApp.Selection.Validation

                        ' Existing validation on the cell is deleted first so that Add can create
                        ' the new rule in its place.
                        dv.Delete()


                        new_object = x

                        str1 = "C" & new_object
                        ' The formula references the cell itself, e.g. row 5 gives =ISNUMBER(C5),
                        ' so a non-numeric entry is rejected by the stop alert set below.
                        str2 = "=ISNUMBER(" & str1 & ")" _
                            & ""

                        dv.Add(Type:=Excel.XlDVType.xlValidateCustom, AlertStyle:=Excel.XlDVAlertStyle.xlValidAlertStop, _
                         Operator:=Excel.XlFormatConditionOperator.xlBetween, Formula1:=str2)
                        ' IgnoreBlank lets the cell stay empty without raising the error message.
                        dv.IgnoreBlank = True
                        dv.InCellDropdown = True
                        dv.InputTitle = ""
                        dv.ErrorTitle = "Invalid data"
                        dv.InputMessage = "Number"
                        dv.ErrorMessage = "Data must be a valid number"
                        dv.ShowInput = True
                        dv.ShowError = True


                        dv = Nothing

                        ' The recordset is closed on this path too, since the GoTo bypasses the
                        ' Close further down.
                        rsef.Close()

                        ' =========================================
                        ' End of Subroutine for Data Items
                        ' =========================================

                        GoTo Next_Parameter

                    End If

                    rsef.Close()

                    ' Names not in Data Items are resolved to a parameter ID, which is then looked
                    ' for among the header IDs written by pick_list_sheet.
                    param_id = Module4.get_parameter_ID_from_name(y)

                    ' ID 105 is swapped for 59 before searching, so such rows use the pick list
                    ' headed 59.
                    If param_id = 105 Then
                        param_id = 59
                    End If

                End If

            End If

            ' Select is needed because the validation object is reached through Selection, which
            ' here is column C of the current row.
            xlApp.Cells(x, 3).Select()

            Dim dv1 As Object

            dv1 = xlApp.Selection.Validation

            dv1.Delete()


            ' Use xlSheet array to find column name

            sheet_rowstart = rowstart + 10

            ' The header row sits at rowstart+10, the same row as rowstart_periods in
            ' pick_list_sheet; columns are scanned from 1 rightwards until a header, converted
            ' with CSng, equals param_id.
            icol = 0
            Do
                icol = icol + 1


                If CSng(xlSheet.Cells(sheet_rowstart, icol).value) = param_id Then
                    icol_int = icol
                    GoTo end_loop_col
                End If


            Loop

end_loop_col:

            ' List values begin at rowstart+11, one row below the header, which is where
            ' pick_list_sheet writes the first item.
            new_object = rowstart + 11

            Do

                ' The scan begins one row below the first item and stops at the first empty cell;
                ' ival becomes the row above it, e.g. items in rows 13 to 15 stop the scan at 16
                ' and give ival 15.
                new_object = new_object + 1

                If xlSheet.Cells(new_object, icol_int).value = Nothing Then
                    ival = new_object - 1 ' to exit loop with i = last row in Formula column.
                    Exit Do
                End If

            Loop


            ' Reset to the first item row so it becomes the start of the range.
            new_object = rowstart + 11

            ' Data Item is a list from the pick list column
            str1 = formula_convert(icol_int, new_object, ival)
            str2 = "=" & str1 & ""

            ' The drop-down entries are read from the sheet range, so later changes to those cells
            ' change the choices offered.
            dv1.Add(Type:=Excel.XlDVType.xlValidateList, AlertStyle:=Excel.XlDVAlertStyle.xlValidAlertStop, _
             Operator:=Excel.XlFormatConditionOperator.xlBetween, Formula1:=str2)

            dv1 = Nothing


Next_Parameter:


            ' Reached from both the data-item path and the list path, and reports the row just
            ' processed.
            pgbar.Value = x

        Loop

        rsef = Nothing
        rsef2 = Nothing


        efadb1.Close()


    End Sub
    ''' <summary>
    ''' Fills xlSheet with the pick lists read by data_validation_rules. For each record in
    ''' Parameters it writes the Parameter ID in row rowstart+10 of the next column and the matching
    ''' class names below it, sorted when the Sorted field is set. Two fixed columns follow: -2 with
    ''' Existing and New, and -3 with the sorted short feature names. Example: rowstart 2 and three
    ''' parameters put IDs in A12:C12, -2 in D12 and -3 in E12, with every list starting in row 13.
    ''' </summary>
    Public Sub pick_list_sheet(ByVal xlApp As Microsoft.Office.Interop.Excel.Application, _
                                ByVal xlBook As Microsoft.Office.Interop.Excel.Workbook, _
                                ByVal xlSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                ByVal rowstart As Integer, _
                               ByVal pgbar As ToolStripProgressBar)


        ' Spreadsheet to Display Data Content for picking lists of levels, features
        ' and sets and also intervals.

        Dim sqlstr As String

        ' rsef walks Parameters, while rsef1 is reopened for each parameter's classes and then
        ' reused for Features.
        Dim rsef As DAO.Recordset
        Dim rsef1 As DAO.Recordset

        Dim id As Object

        Dim k As Object
        Dim i As Object
        Dim j As Object
        Dim y As Object

        Dim lev_count As Object

        Dim feature_count As Object

        Dim count As Object

        Dim row_idx As Object

        Dim rowstart_periods As Object

        Dim sort As Object

        Dim pick_array() As String

        Dim maxrows As Object
        Dim card1 As Object

        Dim code1 As Object


        ' =================================================
        ' Code to make list for pick lists for formula levels
        ' =================================================


        rowstart_periods = rowstart + 10

        ' maxrows tracks the longest class or feature list, which sets how many rows are hidden at
        ' the end.
        maxrows = 0

        pgbar.Value = 0


        ' =====================================
        ' DAO Database

        Dim dbEngine As New DAO.DBEngine
        Dim efadb1 As DAO.Database

        ' Open the database
        efadb1 = dbEngine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")


        ' Get a list of Parameters
        sqlstr = "SELECT * from [Parameters]"

        rsef = efadb1.OpenRecordset(sqlstr)

        count = 0

        lev_count = 0

        If rsef.EOF = True Then

            rsef.Close()

        Else

            ' MoveLast before reading RecordCount makes DAO count every record rather than only
            ' those visited; MoveFirst then returns to the start for the walk.
            rsef.MoveLast()
            lev_count = rsef.RecordCount
            rsef.MoveFirst()

            pgbar.Maximum = lev_count

            ' Find the maximum number of rows for each pick list.  So that the empty Parameter Classes
            ' Don't hide a longer list

            Do

                count = count + 1


                ' ========================
                ' Parameter ID Column
                ' ========================

                id = rsef.Fields("Parameter ID").Value
                ' The column number is the parameter's position in the recordset, so header IDs
                ' appear in recordset order from column 1.
                xlSheet.Cells(rowstart_periods, count) = id

                ' ================================================
                ' Get Parameter Classes list into a one dimensional array

                ' Check what the Sorted data item is and set sort to True if
                ' alpha sort is specified.

                card1 = False

                ' A Sorted value of False keeps the table order; any other value turns on the
                ' alphabetical sort below.
                If rsef.Fields("Sorted").Value = False Then
                    sort = False
                Else
                    sort = True
                End If


                ' The ID is concatenated without quotes, so the query compares it as a number.
                sqlstr = "SELECT * from [Parameter classes]" _
                         & " where [Parameter ID] = " & id

                rsef1 = efadb1.OpenRecordset(sqlstr)

                ' maxrows = higher count for max rows for all pick arrays

                If rsef1.EOF = True Then
                    rsef1.Close()
                Else
                    rsef1.MoveLast()
                    k = rsef1.RecordCount
                    rsef1.MoveFirst()

                    If k > maxrows Then
                        maxrows = k
                    End If

                    ' Count the classes

                    j = 0
                    i = 0

                    ' This pass walks the recordset only to count, and j ends equal to k, the
                    ' RecordCount.
                    Do

                        i = i + 1
                        j = j + 1

                        If i = k Then
                            Exit Do
                        End If

                        rsef1.MoveNext()

                    Loop

                    ' ReDim with upper bound j gives indices 0 to j; the fill below uses 1 to j,
                    ' so index 0 stays Nothing.
                    ReDim pick_array(j)

                    rsef1.MoveFirst()

                    i = 0
                    y = 0

                    Do

                        i = i + 1
                        y = y + 1

                        pick_array(y) = CStr(rsef1.Fields("Class name").Value)

                        If i = k Then
                            Exit Do
                        End If

                        rsef1.MoveNext()

                    Loop

                    rsef1.Close()

                    If sort = True Then
                        ' Array.Sort places the Nothing at index 0 ahead of every string, so after
                        ' sorting the names still occupy indices 1 to j.
                        Array.Sort(pick_array)
                    End If

                    ' Output array to xlSheet

                    row_idx = rowstart_periods - 1

                    ' Writing at row_idx + 1 puts item 1 at rowstart_periods + 1, the first row
                    ' data_validation_rules reads; e.g. j of 3 with rowstart 2 fills rows 13 to
                    ' 15.
                    i = 0

                    Do

                        i = i + 1
                        row_idx = row_idx + 1

                        xlSheet.Cells(row_idx + 1, count) = pick_array(i)

                        If i = j Then
                            Exit Do
                        End If


                    Loop
                End If


                ' The exit test comes after the current record is written and before MoveNext, so
                ' the last parameter is included.
                If count = lev_count Then
                    Exit Do
                End If

                pgbar.Value = CInt(count)

                rsef.MoveNext()

            Loop

            rsef.Close()


        End If

        ' Need to put in values for period label and numbers

        count = count + 1

        ' The -2 column holds only two entries, Existing in the first list row and New in the
        ' second, and j picks which text is written.
        xlSheet.Cells(rowstart_periods, count) = -2

        row_idx = rowstart_periods - 1

        j = 0
        Do

            j = j + 1

            row_idx = row_idx + 1

            code1 = ""

            If j = 1 Then
                code1 = "Existing"
            End If


            If j = 2 Then
                code1 = "New"
            End If


            xlSheet.Cells(row_idx + 1, count) = code1

            If j = 2 Then
                Exit Do
            End If


        Loop


        ' ==========================
        ' Features
        ' ==========================

        count = count + 1

        ' The -3 header is the column that data_validation_rules maps the name Feature to.
        xlSheet.Cells(rowstart_periods, count) = -3


        sqlstr = "SELECT * from [Features]"

        rsef1 = efadb1.OpenRecordset(sqlstr)

        ' The same MoveLast/MoveFirst pattern is used to get the full feature count.
        rsef1.MoveLast()
        feature_count = rsef1.RecordCount
        rsef1.MoveFirst()

        If feature_count > maxrows Then
            maxrows = feature_count
        End If

        j = 0
        i = 0

        Do

            i = i + 1
            j = j + 1

            If i = feature_count Then
                Exit Do
            End If

            rsef1.MoveNext()

        Loop

        ReDim pick_array(j)

        rsef1.MoveFirst()

        i = 0
        y = 0

        Do

            i = i + 1
            y = y + 1

            pick_array(y) = CStr(rsef1.Fields("Feature name short").Value)

            If i = feature_count Then
                Exit Do
            End If

            rsef1.MoveNext()

        Loop

        rsef1.Close()

        ' Features are always sorted, whatever the Sorted setting; the Nothing at index 0 again
        ' sorts first.
        Array.Sort(pick_array)


        row_idx = rowstart_periods - 1

        i = 0
        Do

            i = i + 1

            row_idx = row_idx + 1

            xlSheet.Cells(row_idx + 1, count) = pick_array(i)

            If i = j Then
                Exit Do
            End If

        Loop


        rsef = Nothing
        rsef1 = Nothing

        efadb1.Close()


        ' + binds tighter than &, so rowstart_periods 12 and maxrows 4 give "12:16": the header
        ' row plus enough rows for the longest list. These rows are hidden on the active sheet
        ' through xlApp.
        xlApp.Rows(rowstart_periods & ":" & rowstart_periods + maxrows).Select()

        xlApp.Selection.EntireRow.Hidden = True

    End Sub
    ''' <summary>
    ''' Builds an absolute single-column range from a column number and two row numbers, using
    ''' ConvertToLetter for the letters: column 3 with rows 13 and 15 gives $C$13:$C$15.
    ''' </summary>
    Public Function formula_convert(ByVal col As Object, _
                                 ByVal rowstart As Object, _
                                 ByVal rowend As Object) As Object

        Dim col_letter As String
        Dim figure As Integer

        figure = CInt(col)
        col_letter = ConvertToLetter(figure)

        col = figure

        formula_convert = col_letter

        formula_convert = "$" & formula_convert & "$" & rowstart & ":" _
            & "$" & formula_convert & "$" & rowend

    End Function


    ''' <summary>
    ''' Maps a 1-based column number to letters by splitting index-1 into base 26: the remainder
    ''' picks the last letter counting from 65 ('A'), and a non-zero quotient picks a first letter
    ''' counting from 64, so that 1 means 'A'. Example: 28 gives index 27, remainder 1 and quotient
    ''' 1, so "AB"; 26 gives "Z" and 27 gives "AA". At most two letters are produced, which covers
    ''' columns up to 702 ("ZZ").
    ''' </summary>
    Public Function ConvertToLetter(ByRef iCol As Integer) As String
        Dim iIndex As Integer
        Dim iAlpha As Integer
        Dim iRemainder As Integer

        iIndex = iCol - 1
        iRemainder = iIndex Mod 26
        ' Int floors the floating-point quotient, e.g. 27/26 becomes 1.
        iAlpha = Int(iIndex / 26)

        If iAlpha = 0 Then
            ConvertToLetter = Chr(iRemainder + 65)
        Else
            ConvertToLetter = Chr(iAlpha + 64) & Chr(iRemainder + 65)
        End If

    End Function



    ''' <summary>
    ''' Maps the column by scanning A to Z repeatedly and counting columns in r until r equals col,
    ''' appending a prefix letter chosen by the pass number after each full unmatched pass. Column
    ''' 28: the first pass reaches r 26 and appends A, and the second pass matches at B, giving "AB"
    ''' and the range $AB$rowstart:$AB$rowend.
    ''' </summary>
    Public Function formula_convert_old(ByVal col As Object, _
                                     ByVal rowstart As Object, _
                                     ByVal rowend As Object) As Object

        Dim col_letter As Object
        Dim r As Object
        Dim ncols As Object


        col_letter = "A"


        r = 0

        Dim i As Object
        Dim chars As Object = 0
        Dim rc As Object = ""

        Do

            chars = chars + 1

            i = 0


            Do
                i = i + 1

                If i = 1 Then
                    col_letter = "A"
                End If

                If i = 2 Then
                    col_letter = "B"
                End If

                If i = 3 Then
                    col_letter = "C"
                End If


                If i = 4 Then
                    col_letter = "D"
                End If

                If i = 5 Then
                    col_letter = "E"
                End If

                If i = 6 Then
                    col_letter = "F"
                End If


                If i = 7 Then
                    col_letter = "G"
                End If

                If i = 8 Then
                    col_letter = "H"
                End If

                If i = 9 Then
                    col_letter = "I"
                End If


                If i = 10 Then
                    col_letter = "J"
                End If

                If i = 11 Then
                    col_letter = "K"
                End If


                If i = 12 Then
                    col_letter = "L"
                End If

                If i = 13 Then
                    col_letter = "M"
                End If


                If i = 14 Then
                    col_letter = "N"
                End If

                If i = 15 Then
                    col_letter = "O"
                End If


                If i = 16 Then
                    col_letter = "P"
                End If

                If i = 17 Then
                    col_letter = "Q"
                End If


                If i = 18 Then
                    col_letter = "R"
                End If

                If i = 19 Then
                    col_letter = "S"
                End If


                If i = 20 Then
                    col_letter = "T"
                End If

                If i = 21 Then
                    col_letter = "U"
                End If


                If i = 22 Then
                    col_letter = "V"
                End If

                If i = 23 Then
                    col_letter = "W"
                End If


                If i = 24 Then
                    col_letter = "X"
                End If

                If i = 25 Then
                    col_letter = "Y"
                End If


                If i = 26 Then
                    col_letter = "Z"
                End If

                r = r + 1

                If col = r Then
                    rc = rc & col_letter
                    GoTo jump_loop
                End If

                If i = 26 Then
                    Exit Do
                End If


            Loop


            If chars = 1 Then
                rc = rc & "A"
            End If

            If chars = 2 Then
                rc = rc & "B"
            End If

            If chars = 3 Then
                rc = rc & "C"
            End If


            If chars = 4 Then
                rc = rc & "D"
            End If

            If chars = 5 Then
                rc = rc & "E"
            End If


            If chars = 6 Then
                rc = rc & "F"
            End If

            If chars = 7 Then
                rc = rc & "G"
            End If


            If chars = 8 Then
                rc = rc & "H"
            End If

            If chars = 9 Then
                rc = rc & "I"
            End If


            If chars = 10 Then
                rc = rc & "J"
            End If


            If chars = 11 Then
                rc = rc & "K"
            End If


            If chars = 12 Then
                rc = rc & "L"
            End If

            If chars = 13 Then
                rc = rc & "M"
            End If


            If chars = 14 Then
                rc = rc & "N"
            End If

            If chars = 15 Then
                rc = rc & "O"
            End If


            If chars = 16 Then
                rc = rc & "P"
            End If

            If chars = 17 Then
                rc = rc & "Q"
            End If


            If chars = 18 Then
                rc = rc & "R"
            End If

            If chars = 19 Then
                rc = rc & "S"
            End If


            If chars = 20 Then
                rc = rc & "T"
            End If

            If chars = 21 Then
                rc = rc & "U"
            End If


            If chars = 22 Then
                rc = rc & "V"
            End If

            If chars = 23 Then
                rc = rc & "W"
            End If


            If chars = 24 Then
                rc = rc & "X"
            End If

            If chars = 25 Then
                rc = rc & "Y"
            End If


            If chars = 26 Then
                rc = rc & "Z"
            End If

        Loop

jump_loop:

        ' Shows the computed letters and column number in a message box on every call, which waits
        ' until the user dismisses it.
        MsgBox(rc & " " & col)

        ' Above 676 the letters are replaced by E before the range is built, after a message box
        ' is shown.
        If col > 676 Then
            MsgBox("Error: not enough columns set in forumla_convert routine")
            rc = "E"
            ncols = 2
        End If

        formula_convert_old = "$" & rc & "$" & rowstart & ":" _
            & "$" & rc & "$" & rowend

    End Function

End Module
