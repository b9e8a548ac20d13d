' Builds reports from a SQLite database picked by the user. At load, the handler creates the
' Champs and Conditions folders, reads the stored database path and a paper price list into Dico,
' and lists saved query names. Button2 assembles a SELECT from the chosen table, a field list and
' extra conditions read from text files, a date range and an optional organisation filter, then
' shows the result in the grid. For the Papier query a Coût column is computed from Dico and
' recomputed after each sort. Button4 and Button5 export the grid to semicolon-separated files,
' Button5 with a fixed column mapping.
Imports System.Data.SQLite
Imports System.IO

Namespace SQLite
''' <summary>
''' Dico maps upper-cased paper names to price text from papier.txt; it is filled once at load and
''' read by the cost code in Button2_Click and DataGridView1_Sorted. chemin is the process's current
''' directory with a trailing backslash, so file names are appended directly.
''' </summary>
Public Class Form1
    'Membre chemin pour le dossier courant de l'application
    Dim chemin As String = System.IO.Directory.GetCurrentDirectory & "\"
    'Variable de dictionnaire
    Dim Dico As New Dictionary(Of String, String)

    Private Sub Textbox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Discarding every typed character keeps the path box from keyboard edits, so its value
        ' comes from cheminreseau.txt or the file dialog.
        e.Handled = True
    End Sub

    Private Sub combobox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        ' Typed text is discarded, so the table name is picked from the list filled by
        ' Button1_Click or set by ComboBox2_SelectedIndexChanged.
        e.Handled = True
    End Sub

    Private Sub combobox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress
        ' Typed text is discarded so the query name is chosen from the loaded entries, which
        ' Button2_Click uses to find the Champs and Conditions files.
        e.Handled = True
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Vérification dossiers champs requêtes
        If System.IO.Directory.Exists(chemin & "Champs") = False Then
            ' Creating both folders up front lets the listing below and the lookups in
            ' Button2_Click work against an existing, possibly empty directory.
            System.IO.Directory.CreateDirectory(chemin & "Champs")
        End If
        If System.IO.Directory.Exists(chemin & "Conditions") = False Then
            System.IO.Directory.CreateDirectory(chemin & "Conditions")
        End If
        'Remplissage de la combobox 2 avec les fichiers txt du dossier champs
        Dim dossier As String = chemin & "Champs"
        Dim filesList As String()
        Dim filtre As String = "*.txt"
        ComboBox1.Items.Clear()

        Try
            filesList = Directory.GetFileSystemEntries(dossier, filtre)

            For i As Integer = 0 To filesList.GetUpperBound(0)
                Dim nomcomplet As String = System.IO.Path.GetFileName(filesList(i))
                nomcomplet = nomcomplet.Replace(".txt", "")
                ComboBox2.Items.Add(nomcomplet)
            Next

        Catch ex As Exception

        End Try

        'Fichier pour chemin TL
        If File.Exists(chemin & "cheminreseau.txt") = False Then
            ' On first run the default database path is written and shown; later runs show the
            ' whole file content verbatim, including any trailing line break, as the path used in
            ' connection strings.
            Dim ecriture As StreamWriter = File.CreateText(chemin & "cheminreseau.txt")
            ecriture.Write("Z:\monitoring.db")
            ecriture.Close()
            TextBox1.Text = "Z:\monitoring.db"
        Else
            Dim lecture As StreamReader = File.OpenText(chemin & "cheminreseau.txt")
            Dim fichiertxt = lecture.ReadToEnd
            TextBox1.Text = fichiertxt
            lecture.Close()
        End If
        'Fichier pour les prix du papier
        If File.Exists(chemin & "papier.txt") = False Then
            ' A missing price file is created with one sample entry, but Dico stays empty for this
            ' session, so no costs are computed until the next start.
            Dim ecriture As StreamWriter = File.CreateText(chemin & "papier.txt")
            ecriture.Write("A4 80g=3,97")
            ecriture.Close()
        Else
            Dim lecture As New StreamReader(chemin & "papier.txt", System.Text.Encoding.UTF8)

            Try
                Dim sLine As String
                Dim c() As Char = "="
                Dim key As String
                Dim value As String
                With lecture
                    .BaseStream.Seek(0, SeekOrigin.Begin)
                    sLine = lecture.ReadLine
                    Do Until sLine Is Nothing
                        ' Each name=price line adds one entry: the name is trimmed and
                        ' upper-cased, the price kept as written, e.g. A4 80g=3,97 gives key A4
                        ' 80G and value 3,97. Text after a second = is dropped, lines without =
                        ' are skipped, and for duplicate names the first line wins.
                        If InStr(sLine, "=") Then
                            Dim result() As String = sLine.Split(c)
                            key = Trim(result(0).ToString)
                            value = result(1).ToString
                            If Not Dico.ContainsKey(UCase(key)) Then
                                Dico.Add(UCase(key), value)
                            End If
                        End If
                        sLine = lecture.ReadLine
                    Loop
                End With
            Catch ex As Exception
                lecture.Close()
            Finally
                lecture.Close()
            End Try
        End If
        ' The special export stays off until a Facture query is selected in
        ' ComboBox2_SelectedIndexChanged.
        Button5.Enabled = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Recherche d'un fichier de BDD
        With OpenFileDialog1
            .Filter = "Fichier *.db|*.db"
            .Multiselect = False
            .FileName = ""
        End With

        ' Cancelling keeps the path and table list, but the grid and row count below are cleared
        ' either way.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
            'Récupération des tables de la BDD
            ComboBox1.Items.Clear()
            Dim conn As SQLiteConnection = New SQLiteConnection("Data Source=" & TextBox1.Text & ";Version=3")
            Using conn

                conn.Open()

                ' In the Tables schema collection column 2 holds the table name; when both
                ' preferred names exist, the one found later sets the preselected table.
                Dim table As DataTable = conn.GetSchema("Tables")

                For Each row As DataRow In table.Rows
                    Dim filetable As String = row.Item(2).ToString
                    ComboBox1.Items.Add(filetable)
                    If filetable = "orderitems_finished" Then
                        ComboBox1.Text = "orderitems_finished"
                    ElseIf filetable = "orderitems_updated" Then
                        ComboBox1.Text = "orderitems_updated"
                    End If
                Next

                conn.Close()

            End Using

        End If

        OpenFileDialog1.Dispose()
        DataGridView1.DataSource = Nothing
        DataGridView1.Refresh()
        Label4.Text = "Nombre de lignes : "
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Removing all columns also drops a Coût column added by an earlier Papier run, which
        ' DataGridView1_Sorted uses as its marker.
        DataGridView1.Columns.Clear()
        'Vérification si un chemin est sélectionné ou present dans le fichier texte mémoire
        If TextBox1.Text = "" Then
            MsgBox("Veuillez sélectionner une base de données")
            Exit Sub
        End If
        'Vérification si une table est sélectionnée
        If ComboBox1.Text = "" Then
            MsgBox("Veuillez sélectionner une table")
            Exit Sub
        End If
        'Vérification si une requête est sélectionnée
        If ComboBox2.Text = "" Then
            MsgBox("Veuillez sélectionner une requête")
            Exit Sub
        End If

        'Déclarations de variables
        Dim variablechamps As String
        Dim variabledate As String
        Dim variablerequete As String
        'Récupération du champs date de la requete dans variabledate depuis le fichier txt s'il existe
        If File.Exists(chemin & "champsdate.txt") = True Then
            Dim lecture As StreamReader = File.OpenText(chemin & "champsdate.txt")
            Dim fichiertxt1 = lecture.ReadToEnd
            variabledate = fichiertxt1
            lecture.Close()
        Else : variabledate = "CreationDateTime"
        End If

        'Récupération des champs de la requete dans variablechamps depuis le fichier txt
        If File.Exists(chemin & "Champs\" & ComboBox2.Text & ".txt") = True Then
            Dim lecture As StreamReader = File.OpenText(chemin & "Champs\" & ComboBox2.Text & ".txt")
            Dim fichiertxt = lecture.ReadToEnd
            variablechamps = fichiertxt
            lecture.Close()
        Else : variablechamps = "*"
        End If
        'Récupération de la requête SQL dans variablerequete depuis fichier texte
        If File.Exists(chemin & "Conditions\" & ComboBox2.Text & ".txt") = True Then
            Dim lecture As StreamReader = File.OpenText(chemin & "Conditions\" & ComboBox2.Text & ".txt")
            Dim fichiertxt = lecture.ReadToEnd
            variablerequete = fichiertxt
            lecture.Close()
        Else : variablerequete = ""
        End If

        'Effacement de la liste
        DataGridView1.DataSource = Nothing
        DataGridView1.Refresh()
        Dim conn As SQLiteConnection = New SQLiteConnection("Data Source=" & TextBox1.Text & ";Version=3")

        'Filtre CYVORIA
        If ComboBox2.Text = "Facture Globale" Then
            variablerequete = "AND submitter_organisation LIKE @organisation"
        ElseIf ComboBox2.Text = "Impression Globale" Then
            variablerequete = "AND submitter_organisation LIKE @organisation"
        ElseIf ComboBox2.Text = "Tous les enregistrements" Then
            variablerequete = "AND submitter_organisation LIKE @organisation"
        ElseIf ComboBox2.Text = "Fournitures" Then
            variablerequete = "AND type='stock' AND submitter_organisation LIKE @organisation"
        ElseIf ComboBox2.Text = "Papier" Then
            variablerequete = "AND submitter_organisation LIKE @organisation GROUP BY papertypeService,outputFormat,submitter_organisation ORDER BY outputFormat ASC"
        End If

        'Champs date
        If ComboBox2.Text = "Facture Globale" Then
            variabledate = "finishedDateTime"
        ElseIf ComboBox2.Text = "Facture GPS" Then
            variabledate = "finishedDateTime"
        ElseIf ComboBox2.Text = "Papier" Then
            variabledate = "finishedDateTime"
        ElseIf ComboBox2.Text = "Impression Globale" Then
            variabledate = "printDateTime"
        ElseIf ComboBox2.Text = "Impression GPS" Then
            variabledate = "printDateTime"
        ElseIf ComboBox2.Text = "Fournitures" Then
            variabledate = "creationDateTime"
        End If

        'Requetes
        Using conn
            conn.Open()
            Dim requetesql As String
            ' Both range ends are included and formatted as yyyy-MM-dd text; extra conditions are
            ' appended right after the closing quote, so they must begin with a keyword such as
            ' AND or GROUP BY.
            If variablerequete = "" Then
                requetesql = "SELECT " & variablechamps & " FROM " & ComboBox1.Text & " WHERE " & variabledate & " BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd") & "' And '" & DateTimePicker2.Value.ToString("yyyy-MM-dd") & "'"
            Else
                requetesql = "SELECT " & variablechamps & " FROM " & ComboBox1.Text & " WHERE " & variabledate & " BETWEEN '" & DateTimePicker1.Value.ToString("yyyy-MM-dd") & "' And '" & DateTimePicker2.Value.ToString("yyyy-MM-dd") & "'" & variablerequete
            End If
            Dim command As New System.Data.SQLite.SQLiteCommand(requetesql, conn)
            ' Only the organisation value goes through a parameter, wrapped in % to match as a
            ' substring; an empty TextBox2 gives %% and keeps every non-null organisation.
            If variablerequete.Contains("@organisation") Then
                command.Parameters.AddWithValue("@organisation", "%" & TextBox2.Text & "%")
            End If
            Dim adapter As New System.Data.SQLite.SQLiteDataAdapter
            adapter.SelectCommand = command
            Dim data As New DataTable
            adapter.Fill(data)
            ' The grid binds to a new DataTable each run, so its columns follow whatever the field
            ' list selected.
            DataGridView1.DataSource = data
            conn.Close()
        End Using

        'Cout papier
        If ComboBox2.Text = "Papier" Then

            ' This block expects the Papier field list to yield at least five columns: 1 holds the
            ' paper name, 2 and 3 the counts used in the cost, and the added Coût column lands at
            ' index 5.
            DataGridView1.Columns(1).Width = 300
            DataGridView1.Columns(4).Width = 800
            DataGridView1.Columns.Add("Coût", "Coût")
            Dim separate() As String
            Dim papier1 As String = ""
            Dim papier2 As String = ""

            For i = 0 To DataGridView1.Rows.Count - 1
                If InStr(DataGridView1.Rows(i).Cells(1).Value.ToString(), ",") Then
                    Dim c() As Char = ","
                    separate = DataGridView1.Rows(i).Cells(1).Value.ToString.Split(c)
                    papier1 = Trim(separate(0))
                    papier2 = Trim(separate(1))
                    If Dico.ContainsKey(UCase(papier1)) And Dico.ContainsKey(UCase(papier2)) Then
                        ' Cost is price per 500 sheets: with a comma in column 1, column 3 sheets
                        ' use the second paper and the rest of column 2 the first. E.g. prices
                        ' 3.97 and 7.94, column 2 = 1000, column 3 = 200 gives (3.97*800 +
                        ' 7.94*200)/500 = 9.528. CDec reads prices in the current culture; unknown
                        ' papers leave Coût empty.
                        DataGridView1.Rows(i).Cells(5).Value = (CDec(Dico(UCase(papier1))) * (CInt(DataGridView1.Rows(i).Cells(2).Value.ToString()) - CInt(DataGridView1.Rows(i).Cells(3).Value.ToString())) + CDec(Dico(UCase(papier2))) * CInt(DataGridView1.Rows(i).Cells(3).Value.ToString())) / 500
                    End If
                Else
                    If Dico.ContainsKey(UCase(Trim(DataGridView1.Rows(i).Cells(1).Value.ToString()))) Then
                        ' Single paper: price times column 2 over 500, e.g. 3.97 * 1000 / 500 =
                        ' 7.94.
                        DataGridView1.Rows(i).Cells(5).Value = (CDec(Dico(UCase(Trim(DataGridView1.Rows(i).Cells(1).Value.ToString())))) * CInt(DataGridView1.Rows(i).Cells(2).Value.ToString())) / 500
                    End If
                End If
            Next

        End If
        'Compte lignes
        Label4.Text = "Nombre de lignes : " & DataGridView1.RowCount
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Close()
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        'Vérification si la liste est vide
        If DataGridView1.RowCount = 0 Then
            MsgBox("La liste est vide")
            Exit Sub
        End If
        Dim defaultName As String
        'Lance SaveFileDialog
        With SaveFileDialog1
            .Filter = "Fichier *.csv|*.csv"
            .DefaultExt = ".csv"
        End With
        'Si OK
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            defaultName = SaveFileDialog1.FileName

            'Put the column headers into a string array, in the same order.
            Dim columnNames As String() = _
                DataGridView1.Columns.Cast(Of DataGridViewColumn)() _
                .Select(Function(header) header.HeaderText).ToArray()

            'Get the row data from the DataGridView control and store it in an IEnumerable Of String array.
            Dim rows As IEnumerable(Of String()) = DataGridView1.Rows.Cast(Of DataGridViewRow)() _
            .Where(Function(row) Not row.IsNewRow) _
            .Select(Function(row) Array.ConvertAll(Of DataGridViewCell, String)(row.Cells.Cast(Of DataGridViewCell).ToArray(), Function(c) If((c.Value IsNot Nothing), c.Value.ToString(), "")))
            'I use a StreamWriter to write to the file and
            'The string.Join method to separate the values in the array with a semi-colon for CSV.
            Using fs As New System.IO.StreamWriter(defaultName, False, System.Text.Encoding.UTF8)
                ' The header uses the grid's header texts, Coût included when present; rows follow
                ' in display order, so a sorted grid is written sorted. Values are joined with ;
                ' as they are, null cells become empty and the new-row placeholder is left out.
                fs.WriteLine(String.Join(";", columnNames))
                For Each rowValues As String() In rows

                    fs.WriteLine(String.Join(";", rowValues))
                Next
            End Using
        End If
        SaveFileDialog1.Dispose()
    End Sub

    ''' <summary>
    ''' The "Coût" column is not part of the bound DataTable, so its values do not follow the rows
    ''' when the grid is sorted. They are recomputed here with the same rules as the Papier branch
    ''' of Button2_Click. This relies on the Papier column layout, so only a grid with the "Coût"
    ''' column is touched.
    ''' </summary>
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        If Not DataGridView1.Columns.Contains("Coût") Then Exit Sub
        Dim separate() As String
        Dim papier1 As String = ""
        Dim papier2 As String = ""

        ' Rows(i) is read after the sort, so each Coût cell is rewritten from the values now on
        ' its own row.
        For i = 0 To DataGridView1.Rows.Count - 1
            If InStr(DataGridView1.Rows(i).Cells(1).Value.ToString(), ",") Then
                Dim c() As Char = ","
                separate = DataGridView1.Rows(i).Cells(1).Value.ToString.Split(c)
                papier1 = Trim(separate(0))
                papier2 = Trim(separate(1))
                If Dico.ContainsKey(UCase(papier1)) And Dico.ContainsKey(UCase(papier2)) Then
                    DataGridView1.Rows(i).Cells(5).Value = (CDec(Dico(UCase(papier1))) * (CInt(DataGridView1.Rows(i).Cells(2).Value.ToString()) - CInt(DataGridView1.Rows(i).Cells(3).Value.ToString())) + CDec(Dico(UCase(papier2))) * CInt(DataGridView1.Rows(i).Cells(3).Value.ToString())) / 500
                End If
            Else
                If Dico.ContainsKey(UCase(Trim(DataGridView1.Rows(i).Cells(1).Value.ToString()))) Then
                    DataGridView1.Rows(i).Cells(5).Value = (CDec(Dico(UCase(Trim(DataGridView1.Rows(i).Cells(1).Value.ToString())))) * CInt(DataGridView1.Rows(i).Cells(2).Value.ToString())) / 500
                End If
            End If
        Next
    End Sub


    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Each query name sets its default table and whether TextBox2 and Button5 are usable; only
        ' the two Facture names enable Button5, GPS names clear and lock TextBox2, and any other
        ' name falls back to orderitems_printed.
        If ComboBox2.Text = "Facture Globale" Then
            ComboBox1.Text = "orderitems_finished"
            TextBox2.Enabled = True
            Button5.Enabled = True
        ElseIf ComboBox2.Text = "Facture GPS" Then
            ComboBox1.Text = "orderitems_finished"
            TextBox2.Text = ""
            TextBox2.Enabled = False
            Button5.Enabled = True
        ElseIf ComboBox2.Text = "Papier" Then
            ComboBox1.Text = "orderitems_finished"
            TextBox2.Text = ""
            TextBox2.Enabled = True
            Button5.Enabled = False
        ElseIf ComboBox2.Text = "Impression Globale" Then
            ComboBox1.Text = "orderitems_printed"
            TextBox2.Enabled = True
            Button5.Enabled = False
        ElseIf ComboBox2.Text = "Impression GPS" Then
            ComboBox1.Text = "orderitems_printed"
            TextBox2.Text = ""
            TextBox2.Enabled = False
            Button5.Enabled = False
        ElseIf ComboBox2.Text = "Fournitures" Then
            ComboBox1.Text = "orderitems_submitted"
            TextBox2.Text = ""
            TextBox2.Enabled = True
            Button5.Enabled = False
        Else
            ComboBox1.Text = "orderitems_printed"
            TextBox2.Enabled = True
            Button5.Enabled = False
        End If
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        'Vérification de listage
        If DataGridView1.RowCount = 0 Then
            MsgBox("La liste est vide")
            Exit Sub
        End If
        With SaveFileDialog1
            .Filter = "Fichier *.csv|*.csv"
            .DefaultExt = ".csv"
        End With

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim defaultname = SaveFileDialog1.FileName
            Dim i As Integer = 0
            Using sw As New StreamWriter(defaultname, False, System.Text.Encoding.UTF8)
            ' The header has 16 labels, each row fills them from fixed grid indices, so this
            ' export expects a field list with at least 21 columns in the Facture layout.
            sw.WriteLine("Date;Demandeur;Type;Nom du document;Nom du demandeur;Couleur;Mono;Ex.;Feuille;Format;Face;Qp1;Papier1;Qp2;Papier2;COÛT (en € HT);")
            For i = 0 To DataGridView1.RowCount - 1

                sw.Write(DataGridView1.Rows(i).Cells(3).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(6).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(9).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(10).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(5).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(17).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(16).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(19).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(14).Value.ToString & ";")
                sw.Write(DataGridView1.Rows(i).Cells(12).Value.ToString & ";")
                ' Face is Ceiling((column 17 + column 16) / column 14) using late-bound arithmetic
                ' on the cell values, e.g. 10 and 5 over 2 gives ceiling of 7.5 = 8.
                sw.Write(Math.Ceiling(((DataGridView1.Rows(i).Cells(17).Value) + (DataGridView1.Rows(i).Cells(16).Value)) / DataGridView1.Rows(i).Cells(14).Value) & ";")
                ' Leaves Qp1 empty.
                sw.Write(";")
                Dim separate() As String
                Dim papier1 As String = ""
                Dim papier2 As String = ""
                ' With a comma, column 13 is split into Papier1 and Papier2, untrimmed unlike the
                ' cost code; otherwise the whole value goes to Papier1 and Papier2 stays empty
                ' after the blank Qp2 field.
                If InStr(DataGridView1.Rows(i).Cells(13).Value.ToString(), ",") Then
                    Dim c() As Char = ","
                    separate = DataGridView1.Rows(i).Cells(13).Value.ToString.Split(c)
                    papier1 = separate(0)
                    papier2 = separate(1)
                    sw.Write(papier1 & ";")
                Else
                    sw.Write(DataGridView1.Rows(i).Cells(13).Value.ToString & ";")
                End If
                sw.Write(";")
                sw.Write(papier2 & ";")
                ' Column 20 fills the cost field and ends the line with a trailing ; like the
                ' header.
                sw.WriteLine(DataGridView1.Rows(i).Cells(20).Value.ToString & ";")

            Next
            End Using

        End If

        SaveFileDialog1.Dispose()
    End Sub
End Class
End Namespace
