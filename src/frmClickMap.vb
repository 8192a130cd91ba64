''' <summary>
''' Picks a value for a parameter from spatial data. geoMode 0 shows map current_Map (the image
''' graphics\maps\&lt;MapID&gt;.png beside the program); a click reads the pixel colour and looks up
''' the map class (get_map_class). geoMode 1 searches NUTS3 regions by name or code and, for the
''' chosen region, converts the regional data (all geo data, or the one chosen in the list) into
''' parameter classes in GeoData_store (name, value). OK sets map_cancel to False.
''' </summary>
Public Class frmClickMap

    Private value_picked As Boolean

    Private Sub frmClickMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        map_cancel = True
        If geoMode = 0 Then
            Panel2.Visible = False
            ToolStrip1.Visible = False
            Me.Text = get_map_name(current_Map)
            Dim f As String = LAD_path & "\graphics\maps\" & current_Map & ".png"
            If System.IO.File.Exists(f) Then
                ' Read through System.IO (the image decoder does not take the program's \ paths under Mono).
                PictureBox1.Image = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(f)))
                Label1.Text = "Click on the map to select a value."
            Else
                Label1.Text = "The map image " & f & " is not available."
            End If
        Else
            Panel1.Visible = False
            Me.Text = "Search by region"
            geodatalist_toolstripcombobox(ToolStripComboBox1, current_GeoData)
            Label1.Text = "Enter part of a region's name or NUTS3 code, click Search and select the region."
        End If
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        If IsNothing(PictureBox1.Image) Then Exit Sub
        Dim c As Color = CType(PictureBox1.Image, Bitmap).GetPixel(e.X, e.Y)
        Dim v As Object
        ' Data type 1 maps hold numbers; the others hold text.
        If get_map_data_type(current_Map) = 1 Then
            v = get_map_class(current_Map, c.R, c.G, c.B, 1)
            If Not IsNothing(v) Then map_value_number = v
        Else
            v = get_map_class(current_Map, c.R, c.G, c.B, 2)
            If Not IsNothing(v) Then map_value_text = v
        End If
        If IsNothing(v) Then
            Label1.Text = "There is no value at this point. Please click on a coloured area of the map."
        Else
            value_picked = True
            Label1.Text = "Value selected: " & v
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        nuts3_search_listbox(ListBox1, TextBox1.Text)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If geoMode = 0 Then
            If Not value_picked Then
                MsgBox("Please click on the map to select a value.", vbCritical, Me.Text)
                Exit Sub
            End If
        Else
            If IsNothing(ListBox1.SelectedItem) Then
                MsgBox("Please select a region from the list.", vbCritical, Me.Text)
                Exit Sub
            End If
            fill_geodata_store(get_nuts3_code_from_nuts3_id(CType(ListBox1.SelectedItem, ItemData).s))
        End If
        map_cancel = False
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills GeoData_store (up to 21 rows) with the parameter name and class for every parameter
    ''' that the chosen geo data convert into, for region NUTS3_Code. A value is tried as a category
    ''' first, then as an interval. Regions without data are skipped.
    ''' </summary>
    Private Sub fill_geodata_store(ByVal NUTS3_Code)
        Dim GeoID, g, v, c As Object
        Dim k As Integer = 0
        Dim i As Integer
        For i = 0 To 20
            GeoData_store(i, 1) = Nothing
            GeoData_store(i, 2) = Nothing
        Next
        GeoID = CType(ToolStripComboBox1.SelectedItem, ItemData).s

        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(nuts3db, False, False, "MS Access;PWD=<password>")
        Dim qd As DAO.QueryDef = db.CreateQueryDef("", "SELECT * from [03 GeoData conversion] where [GeoDataID] = [pGeoDataID]")
        Dim rs As DAO.Recordset
        Dim pids As New List(Of Integer)

        ' Item 0 is "All" (ID 0).
        For i = 1 To ToolStripComboBox1.Items.Count - 1
            g = CType(ToolStripComboBox1.Items(i), ItemData).s
            If GeoID <> 0 And g <> GeoID Then Continue For
            v = get_NUTS3_data_efadb(NUTS3_Code, get_geo_data_details(g, 3), get_geo_data_details(g, 4))
            ' -1: no row for the region; Nothing: no value.
            If IsNothing(v) OrElse (TypeOf v Is Integer AndAlso v = -1) Then Continue For

            pids.Clear()
            qd.Parameters("pGeoDataID").Value = g
            rs = qd.OpenRecordset()
            Do Until rs.EOF
                If Not pids.Contains(rs.Fields("PID").Value) Then pids.Add(rs.Fields("PID").Value)
                rs.MoveNext()
            Loop
            rs.Close()

            For Each PID As Integer In pids
                c = convert_geodata_to_parameter(g, get_geo_data_details(g, 1), 1, v, PID)
                If IsNothing(c) Then c = convert_geodata_to_parameter(g, get_geo_data_details(g, 1), 2, v, PID)
                If IsNothing(c) Or k > 20 Then Continue For
                GeoData_store(k, 1) = get_parameter_name_fromID(PID)
                GeoData_store(k, 2) = c
                k = k + 1
            Next
        Next

        qd.Close()
        db.Close()
    End Sub

End Class
