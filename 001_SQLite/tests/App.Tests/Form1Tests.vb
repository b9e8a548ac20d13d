Imports System.Reflection
Imports System.Data.SQLite

' Drives Form1 as the program builds it, in a temporary working folder, on the test's own thread.
' A modal message box or file dialog is answered by a timer that runs inside its modal loop.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temporary path, because xUnit builds a new
    ''' instance of this class for every test and Dispose deletes the folder afterwards.
    ''' </summary>
    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private form As SQLite.Form1

    Public Sub New()
        Directory.CreateDirectory(dossier)
        ' Mono's file dialog opens on the desktop folder once the folder it used last is gone.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        ' Open made this folder the working directory, so the working directory is moved back to
        ' the temporary path before the folder is deleted.
        Environment.CurrentDirectory = Path.GetTempPath()
        ' Pooled SQLite connections can keep monitoring.db open, so the pools are cleared before
        ' the recursive delete runs.
        SQLiteConnection.ClearAllPools()
        Directory.Delete(dossier, True)
    End Sub

    ' Copies the stand-in's files into the working folder, makes monitoring.db from its script and
    ' opens Form1 there.
    Private Sub Open()
        Dim src = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stubs")
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            ' Skipping the source length plus one separator gives the path relative to the stubs
            ' folder, so stubs/Champs/x.txt lands at Champs/x.txt in the working folder.
            Dim dest = Path.Combine(dossier, f.Substring(src.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            File.Copy(f, dest)
        Next
        ' Opening a connection to a file that does not yet exist creates an empty database, and
        ' the whole script then runs as a single command.
        Using conn As New SQLiteConnection("Data Source=" & Path.Combine(dossier, "monitoring.db"))
            conn.Open()
            Using cmd As New SQLiteCommand(File.ReadAllText(Path.Combine(src, "monitoring.sql")), conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The French culture gives comma decimals, which the expected costs such as 9,528 depend
        ' on; the form runs on this same thread.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        ' The form works with relative paths, so it has to be created from inside the working
        ' folder.
        Environment.CurrentDirectory = dossier
        form = New SQLite.Form1()
        form.Show()
        ' Lets queued window messages run before the test starts reading controls.
        Application.DoEvents()
    End Sub

    Private Function Ctl(Of T As Control)(name As String) As T
        ' Find also searches nested containers; if no control has the name, indexing the empty
        ' result throws.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private ReadOnly Property Grid As DataGridView
        Get
            Return Ctl(Of DataGridView)("DataGridView1")
        End Get
    End Property

    ' Clicks a button; a message box it opens is closed and its text given back, a file dialog is
    ' answered with the file.
    Private Function Click(bouton As String, Optional fichier As String = Nothing) As String
        Dim message As String = Nothing
        ' A Windows Forms timer ticks through the message loop, so it still fires while
        ' PerformClick is blocked inside a modal dialog's own loop.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                ' While only Form1 is open, no dialog has appeared yet.
                If Application.OpenForms.Count < 2 Then Return
                ' The most recently opened form is taken to be the dialog.
                Dim dialogue = Application.OpenForms(Application.OpenForms.Count - 1)
                ' A form with a non-public instance field named msgbox_text is treated as a
                ' message box, and that field's value is what Click returns.
                Dim texte = dialogue.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If texte IsNot Nothing Then
                    message = CStr(texte.GetValue(dialogue))
                    dialogue.Close()
                ElseIf fichier Is Nothing OrElse message IsNot Nothing Then
                    dialogue.Close()
                ElseIf dialogue.ActiveControl.Text <> fichier Then
                    dialogue.ActiveControl.Text = fichier
                    ' BeginInvoke queues the accept click to run after this tick handler returns
                    ' instead of inside it.
                    dialogue.BeginInvoke(New Action(AddressOf CType(dialogue.AcceptButton, Button).PerformClick))
                End If
            End Sub
        t.Start()
        Ctl(Of Button)(bouton).PerformClick()
        ' PerformClick returns only after every modal loop it started has ended, so the timer can
        ' be stopped here.
        t.Stop()
        ' Nothing means no message box appeared during the click.
        Return message
    End Function

    Private Sub Charger(requete As String, Optional filtre As String = "")
        Ctl(Of ComboBox)("ComboBox2").SelectedItem = requete
        Ctl(Of TextBox)("TextBox2").Text = filtre
        ' Loading a valid query is expected to finish without any message box.
        Assert.Null(Click("Button2"))
    End Sub

    Private Function Colonne(nom As String) As String()
        ' Reads the cells in the grid's current row order; a Nothing value makes ToString throw.
        Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(nom).Value.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub StartOpensForm1AndWritesTheDefaults()
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.exe")
        ' Runs the built program in a separate mono process, with this folder as its working
        ' directory.
        Using p = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.WorkingDirectory = dossier, .UseShellExecute = False})
            Dim fin = Date.Now.AddSeconds(30)
            ' Waits at most 30 seconds, and stops early if the process exits.
            While Not File.Exists(Path.Combine(dossier, "papier.txt")) AndAlso Date.Now < fin AndAlso Not p.HasExited
                Threading.Thread.Sleep(200)
            End While
            Threading.Thread.Sleep(1000)
            ' The program must still be running after writing its defaults; it is then killed, so
            ' the files are checked only after it has stopped.
            Assert.False(p.HasExited)
            p.Kill()
        End Using
        Assert.True(Directory.Exists(Path.Combine(dossier, "Champs")))
        Assert.True(Directory.Exists(Path.Combine(dossier, "Conditions")))
        Assert.Equal("Z:\monitoring.db", File.ReadAllText(Path.Combine(dossier, "cheminreseau.txt")))
        Assert.Equal("A4 80g=3,97", File.ReadAllText(Path.Combine(dossier, "papier.txt")))
    End Sub

    <Fact>
    Public Sub LoadReadsTheUsersFilesAndBlocksTyping()
        Open()
        Assert.Equal({"Facture Globale", "Facture GPS", "Fournitures", "Impression Globale", "Impression GPS", "Papier", "Tous les enregistrements"},
                     Ctl(Of ComboBox)("ComboBox2").Items.Cast(Of String).ToArray())
        Assert.Equal("monitoring.db", Ctl(Of TextBox)("TextBox1").Text)
        Assert.False(Ctl(Of Button)("Button5").Enabled)
        For Each nom In {"TextBox1", "ComboBox1", "ComboBox2"}
            Dim touche As New KeyPressEventArgs("a"c)
            ' OnKeyPress is protected, so it is reached through reflection; Handled set to true
            ' shows that the control rejects typed characters.
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of Control)(nom), {touche})
            Assert.True(touche.Handled, nom)
        Next
    End Sub

    <Fact>
    Public Sub ParcourirListsTheTablesAndClearsTheGrid()
        Open()
        Charger("Papier")
        Dim db = Path.Combine(dossier, "monitoring.db")
        ' The Button1 file dialog is answered with the full path of the database.
        Assert.Null(Click("Button1", db))
        Assert.Equal(db, Ctl(Of TextBox)("TextBox1").Text)
        Dim tables = Ctl(Of ComboBox)("ComboBox1")
        ' The tables are sorted before comparing, so the order of the ComboBox1 items is not
        ' asserted.
        Assert.Equal({"orderitems_finished", "orderitems_printed", "orderitems_submitted", "orderitems_updated"}, tables.Items.Cast(Of String).OrderBy(Function(s) s).ToArray())
        Assert.Contains(tables.Text, {"orderitems_finished", "orderitems_updated"})
        Assert.Equal(0, Grid.RowCount)
        Assert.Equal("Nombre de lignes : ", Ctl(Of Label)("Label4").Text)
    End Sub

    <Fact>
    Public Sub RequetesChoiceSetsTableFilterAndCompose()
        Open()
        Dim requetes = Ctl(Of ComboBox)("ComboBox2")
        Dim filtre = Ctl(Of TextBox)("TextBox2")
        ' Each tuple gives the query, the table it selects, whether the filter box stays enabled,
        ' and whether Button5 is enabled.
        For Each cas In {("Facture Globale", "orderitems_finished", True, True),
                         ("Facture GPS", "orderitems_finished", False, True),
                         ("Papier", "orderitems_finished", True, False),
                         ("Impression GPS", "orderitems_printed", False, False),
                         ("Fournitures", "orderitems_submitted", True, False),
                         ("Tous les enregistrements", "orderitems_printed", True, False)}
            ' The filter is enabled and filled before each choice so that a query that disables it
            ' can be seen to clear it.
            filtre.Enabled = True
            filtre.Text = "Lyon"
            requetes.SelectedItem = cas.Item1
            Assert.Equal(cas.Item2, Ctl(Of ComboBox)("ComboBox1").Text)
            Assert.Equal(cas.Item3, filtre.Enabled)
            If Not cas.Item3 Then Assert.Equal("", filtre.Text)
            Assert.Equal(cas.Item4, Ctl(Of Button)("Button5").Enabled)
        Next
    End Sub

    <Fact>
    Public Sub ChargerSaysWhatIsMissing()
        Open()
        ' Each step fills in one more missing input, so each click reports the next thing that is
        ' missing.
        Ctl(Of TextBox)("TextBox1").Text = ""
        Assert.Equal("Veuillez sélectionner une base de données", Click("Button2"))
        Ctl(Of TextBox)("TextBox1").Text = "monitoring.db"
        Assert.Equal("Veuillez sélectionner une table", Click("Button2"))
        Ctl(Of ComboBox)("ComboBox1").Text = "orderitems_finished"
        Assert.Equal("Veuillez sélectionner une requête", Click("Button2"))
    End Sub

    <Fact>
    Public Sub ChargerFiltersOnPeriodOrganisationAndCondition()
        Open()
        Charger("Facture Globale")
        Assert.Equal(3, Grid.RowCount)
        Assert.Equal("Nombre de lignes : 3", Ctl(Of Label)("Label4").Text)
        ' "Lyo" still matches, so the filter accepts part of a name.
        Charger("Facture Globale", "Lyo")
        Assert.Equal({"J-1001"}, Colonne("jobId"))
        ' Moving the start date 30 days back widens the period enough for the older row J-0990 to
        ' appear after J-1001.
        Ctl(Of DateTimePicker)("DateTimePicker1").Value = Date.Today.AddDays(-30)
        Charger("Facture Globale", "Lyo")
        Assert.Equal({"J-1001", "J-0990"}, Colonne("jobId"))
        Charger("Facture GPS")
        Assert.Equal({"GPS Nord"}, Colonne("submitter_organisation"))
    End Sub

    <Fact>
    Public Sub PapierPricesOneAndTwoPapersAndSortingRecomputes()
        Directory.CreateDirectory(Path.Combine(dossier, "Champs"))
        ' Puts papertypeService in the second column of a query named after the file, Formats,
        ' which is added to the query list when Open loads the form.
        File.WriteAllText(Path.Combine(dossier, "Champs", "Formats.txt"), "outputFormat, papertypeService, sheets, copies, submitter_organisation, documentName")
        Open()
        Charger("Papier")
        Dim prix As New Dictionary(Of String, String) From {{"CYVORIA Paris", "9,528"}, {"CYVORIA Lyon", "7,94"}, {"GPS Nord", "0,397"}}
        Dim verifie = Sub()
                          Assert.Equal(3, Grid.RowCount)
                          For Each r As DataGridViewRow In Grid.Rows
                              ' Each row's Coût must match its own organisation, which shows the
                              ' costs stay with their rows after a sort.
                              Assert.Equal(prix(r.Cells("submitter_organisation").Value.ToString()), r.Cells("Coût").Value.ToString())
                          Next
                      End Sub
        verifie()
        Grid.Sort(Grid.Columns("sheets"), System.ComponentModel.ListSortDirection.Ascending)
        Assert.Equal("GPS Nord", Colonne("submitter_organisation")(0))
        verifie()
        ' A query of the user's own with the paper in its second column keeps its data on sorting.
        Charger("Formats")
        Grid.Sort(Grid.Columns("sheets"), System.ComponentModel.ListSortDirection.Ascending)
        Assert.Equal({"Notes.pdf", "Rapport annuel.pdf"}, Colonne("documentName"))
    End Sub

    <Fact>
    Public Sub BruteExportsEveryColumnWithHeaders()
        Open()
        Charger("Papier", "Paris")
        Dim csv = Path.Combine(dossier, "brute.csv")
        ' A null result means the export finished without a message box.
        Assert.Null(Click("Button4", csv))
        ' The raw export is separated by semicolons, has a header row, and includes the computed
        ' Coût column.
        Assert.Equal({"outputFormat;papertypeService;sheets;sheetsSecondPaper;submitter_organisation;Coût",
                      "A3;A4 80g, A3 80g;1000;200;CYVORIA Paris;9,528"}, File.ReadAllLines(csv))
    End Sub

    <Fact>
    Public Sub ComposeExportsTheInvoiceLayout()
        Open()
        Charger("Facture Globale", "Paris")
        Dim csv = Path.Combine(dossier, "compose.csv")
        Assert.Null(Click("Button5", csv))
        ' The invoice date is today's date in yyyy-MM-dd form, and each line ends with a
        ' semicolon.
        Dim jour = Date.Today.ToString("yyyy-MM-dd")
        Assert.Equal({"Date;Demandeur;Type;Nom du document;Nom du demandeur;Couleur;Mono;Ex.;Feuille;Format;Face;Qp1;Papier1;Qp2;Papier2;COÛT (en € HT);",
                      jour & ";CYVORIA Paris;print;Affiches.pdf;Bruno Petit;900;300;4;1000;A3;2;;A4 80g;; A3 80g;9,528;"}, File.ReadAllLines(csv))
    End Sub

    <Fact>
    Public Sub ExportsSayTheListIsEmpty()
        Open()
        ' The query is selected but never loaded, so the grid is empty when both exports are
        ' clicked.
        Ctl(Of ComboBox)("ComboBox2").SelectedItem = "Facture Globale"
        Assert.Equal("La liste est vide", Click("Button4"))
        Assert.Equal("La liste est vide", Click("Button5"))
    End Sub

    <Fact>
    Public Sub QuitterClosesTheWindow()
        Open()
        Click("Button3")
        ' Closing a form shown with Show disposes it, which the test checks as proof that the
        ' window closed.
        Assert.True(form.IsDisposed)
    End Sub
End Class
