Imports System.Windows.Forms

Public Class frmTraduzione

#Region "Variabili a livello di modulo"


    ''' <summary>
    ''' Nothing until a lexicon import or a database open. Search, validation and saving do nothing
    ''' while it is Nothing.
    ''' </summary>
    Private dtTraduzioni As Data.DataTable

    ''' <summary>
    ''' The database file in the working folder, opened by tsbApriDatabase_Click and written by
    ''' SalvaDatabase.
    ''' </summary>
    Private Const mcstNomeDatabase As String = "EvveFenDB.xml"

    ' Variabili legate alla ricerca di testo
    Private mintStartRigaFind As Integer
    ''' <summary>
    ''' Each search kind keeps its own last text and the row where that text was first searched.
    ''' Both reset only when the search text differs.
    ''' </summary>
    Private mintStartRigaStartWith As Integer
    Private mintStartRigaEndWith As Integer
    Private strTextFind As String
    Private strTextStartWith As String
    Private strTextEndWith As String

#End Region

    ''' <summary>
    ''' Stopping the timer first keeps a tick from saving again after this final save. SalvaDatabase
    ''' skips the write when no table is loaded.
    ''' </summary>
    Private Sub frmTraduzione_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Fermiamo l'autosave
        tmrAutoSave.Enabled = False
        ' Salviamo i dati prima di uscire
        SalvaDatabase()
    End Sub

    ''' <summary>
    ''' F3 reaches the form even while the grid has focus, because KeyPreview is set in the
    ''' designer. It repeats the search of the selected kind, but only while tsbTrova is enabled,
    ''' that is, while the search box is not empty.
    ''' </summary>
    Private Sub frmTraduzione_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown


        Select Case e.KeyCode
            Case Keys.F3
                If tsbTrova.Enabled Then
                    ' Every item is a ComboboxItem added in New, so the DirectCast holds as long
                    ' as no other item type is added.
                    Select Case DirectCast(tstbTipoTrova.SelectedItem, ComboboxItem).Value
                        Case TipoTrova.StartsWith
                            TrovaTesto_StartsWith()
                        Case TipoTrova.EndWith
                            TrovaTesto_EndsWith()
                        Case Else
                            TrovaTesto_Contains()
                    End Select
                End If

                ' F3 is swallowed even when no search runs, so the grid never receives it.
                e.SuppressKeyPress = True

        End Select


    End Sub

    ''' <summary>
    ''' Autosave starts before any table is loaded, and ticks until then do nothing because
    ''' dtTraduzioni is Nothing. The designer interval of 180000 ms gives one save every 3 minutes.
    ''' </summary>
    Private Sub frmTraduzione_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Abilito l'autoSave
        tmrAutoSave.Enabled = True

        ' on load set labels to zero
        slblMessaggi.Text = "Pronto"
        slblRiga.Text = "0 di 0"
        slblLunghezzaTestoItaliano.Text = "0"
        slblLunghezzaTestoTradotto.Text = "0"

    End Sub

    ''' <summary>
    ''' Builds the empty table shared by the grid, the database file and the export. The column
    ''' order it, en, fr, te, ro, ru, key is relied on by index in ConfiguraTabellaTraduzioni,
    ''' ColumnsUpdate, EsportaXml and Traduci. Traduci and Unisci build the same layout, so all of
    ''' these must change together.
    ''' </summary>
    Private Sub CreaTabellaTraduzioni()


        Dim column As Data.DataColumn
 

        Dim PrimaryKeyColumn(0) As Data.DataColumn


        ' Create new DataTable instance.
        dtTraduzioni = New Data.DataTable("Traduzioni")


        ' Create columns and add it to the table
        With dtTraduzioni

            ' Case-sensitive, so keys differing only in letter case are distinct rows and Select
            ' lookups match case exactly.
            .CaseSensitive = True


            With .Columns

                ' Colonna "it"
                column = .Add("it", Type.GetType("System.String"))
                ' Italian as a child element and the other columns as attributes fixes the shape
                ' of EvveFenDB.xml. Dictionary and merge files are read with the same mapping.
                column.ColumnMapping = System.Data.MappingType.Element

                ' Colonna "en"
                column = .Add("en", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute

                ' Colonna "fr"
                column = .Add("fr", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute

                ' Colonna "te"
                column = .Add("te", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute

                ' Colonna "ro"
                column = .Add("ro", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute

                ' Colonna "ru"
                column = .Add("ru", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute

                ' Create Keys colum
                column = .Add("key", Type.GetType("System.String"))
                column.ColumnMapping = System.Data.MappingType.Attribute
                ' As the primary key, it makes Rows.Add and ReadXml reject a second row with the
                ' same key.
                column.Unique = True

                PrimaryKeyColumn(0) = column
                ' Define the Primary key, 
                dtTraduzioni.PrimaryKey = PrimaryKeyColumn

            End With


        End With


    End Sub

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Configurazione della visualizzazione del titolo della form
        Text += " [" & My.Application.Info.Version.ToString & "]"


        ' Configurazione elementi della toolbar
        '------------------------------------------------
        ' ToolStripComboBox Tipo ricerca
        tstbTipoTrova.Items.Add(New ComboboxItem(TipoTrova.Contains))
        tstbTipoTrova.Items.Add(New ComboboxItem(TipoTrova.StartsWith))
        tstbTipoTrova.Items.Add(New ComboboxItem(TipoTrova.EndWith))
        ' Item order decides the search kind, and SelectedIndex 0 makes Contains the default.
        tstbTipoTrova.SelectedIndex = 0
        ' ToolStripComoboBox lingue
        tscLingue.Items.Add("[Tutte]")
        tscLingue.Items.Add("Inglese")
        tscLingue.Items.Add("Russo")
        ' Selecting index 0 raises SelectedIndexChanged, but tscLingue is still disabled from the
        ' designer, so ColumnsUpdate does not run before a grid exists. ColumnsUpdate maps item 1
        ' to grid column 1 and item 2 to column 5.
        tscLingue.ComboBox.SelectedIndex = 0
        ' ToolStripTextBox ricerca: sotto Mono, vuota, verrebbe disposta larga 0 come il suo testo
        tstbTrova.TextBox.MinimumSize = New System.Drawing.Size(100, 0)
        '------------------------------------------------


    End Sub


#Region "Procedure per l'importazione del file XML di Bradaren"


    Private Sub tsbImportaXml_Click(sender As System.Object, e As System.EventArgs) Handles tsbImportaXml.Click

        With OpenFileDialog

            ' Titolo
            .Title = "Importa XML di Bradaren"
            ' Estensione
            .DefaultExt = "xml"
            ' Filtro file
            .Filter = "XML|*.xml"
            ' Imposto il file di default
            .FileName = "Lexicom.xml"

            ' Visualizzo il dialog di Windows e controllo il valore di ritorno
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                slblMessaggi.Text = "Importazione XML in corso..."
                ImportaXml(.FileName)
            End If


        End With

    End Sub

    Public Sub ImportaXml(NomeFile As String)

        ' Cancello il database e disabilito il datagrid
        dgwTraduzioni.DataSource = Nothing

        ' Nodi dell'XML di Bradaren
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim Nodo_lexicon As System.Xml.XmlElement
        Dim Nodo_lexicon_string As System.Xml.XmlElement
        Dim dtTraduzioniPrecedente As Data.DataTable = dtTraduzioni

        ' Non risolviamo entità esterne
        xmlDoc.XmlResolver = Nothing

        Try

            ' Pulisco il log degli errori della ultima esecuzione
            ClearLog()

            ' Apro il file XML e cerco il nodo Lexicon
            xmlDoc.Load(NomeFile)
            ' The root element is the lexicon, with or without the XML declaration before it.
            Nodo_lexicon = xmlDoc.DocumentElement

            ' The table is replaced before any node is read, so an import never mixes with earlier
            ' rows. After a failure, dtTraduzioni gets back the table it held before and the grid
            ' shows it again, so SalvaDatabase never writes the rows read so far.
            Try


                ' Creo la tabella per importare il file XML
                CreaTabellaTraduzioni()


                ' Importo i nodi Lexicon_String
                ' per ogniuno di essi nella tabella traduzioni
                For Each Nodo_lexicon_string In Nodo_lexicon.ChildNodes

                    ' Every child of lexicon must be an element. A comment or other node type
                    ' fails the cast and ends the import in the inner Catch.
                    ImportaNodo_lexicon_string(Nodo_lexicon_string)

                Next


                ' Preparo il datagridview con la tabella appena creata
                ConfiguraTabellaTraduzioni()

                ' Aggiorno la toolbar
                ToolBarUpdate()

                slblMessaggi.Text = "Pronto"



            Catch ex As Exception
                dtTraduzioni = dtTraduzioniPrecedente
                If Not dtTraduzioni Is Nothing Then ConfiguraTabellaTraduzioni()
                slblMessaggi.Text = "Importazione fallita"
                MsgBox("Errore elaborazione Nodo_lexicon_string. " & ex.Message, MsgBoxStyle.Critical, Application.ProductName)
            End Try

        Catch
            If Not dtTraduzioni Is Nothing Then ConfiguraTabellaTraduzioni()
            slblMessaggi.Text = "Errore apertura file XML"
            MsgBox("Errore apertura file XML", MsgBoxStyle.Critical, Application.ProductName)
        End Try


    End Sub

    ''' <summary>
    ''' Reads one lexicon_string. Its text child is the Italian source, and only the first meaning's
    ''' translations are imported. The meanings element must exist even for rows that are later
    ''' skipped, because it is read before the empty-text check.
    ''' </summary>
    Private Sub ImportaNodo_lexicon_string(Nodo_lexicon_string As System.Xml.XmlElement)

        Dim newDataRow As Data.DataRow
        Dim Nodo_Translation As System.Xml.XmlElement
        Dim Nodo_Meaning As Xml.XmlNode


        ' Prendo il nodo Meaning dell'italiano
        Nodo_Meaning = Nodo_lexicon_string.SelectSingleNode("meanings").ChildNodes(0)

        ' Se il testo italiano è vuoto il record non serve
        If Nodo_lexicon_string.SelectSingleNode("text").InnerText.Trim <> String.Empty Then

            ' Metto i dati nel datatable
            newDataRow = dtTraduzioni.NewRow()

            ' diamo un valore di stringa vuota alle lingue altrimenti sarà zero e
            ' darà problemi al momento delle finestre di dialogo
            With newDataRow
                .Item("it") = String.Empty
                .Item("en") = String.Empty
                .Item("fr") = String.Empty
                .Item("te") = String.Empty
                .Item("ro") = String.Empty
                .Item("ru") = String.Empty
            End With

            ' Impostiamo il testo italiano e la chiave ricavata da esso
            newDataRow("it") = Nodo_lexicon_string.SelectSingleNode("text").InnerText

            ' Key is the Italian text with every space replaced by the character with code 1. For
            ' example, "Avvio ciclo" becomes "Avvio", that character, then "ciclo". Equal Italian
            ' texts therefore always give equal keys.
            newDataRow("key") = newDataRow("it").ToString.Replace(" ", System.Convert.ToChar(1))

            ' Importiamo le traduzioni presenti nel nodo
            For Each Nodo_Translation In Nodo_Meaning.SelectSingleNode("translations").ChildNodes

                If Nodo_Translation.SelectSingleNode("text").InnerText.Trim <> String.Empty Then

                    ' A translation without a lang attribute throws here and aborts the whole
                    ' import. Languages other than these five are dropped and are not written back
                    ' by EsportaXml.
                    Select Case Nodo_Translation.Attributes("lang").Value
                        Case "en"
                            newDataRow("en") = Nodo_Translation.SelectSingleNode("text").InnerText
                        Case "fr"
                            newDataRow("fr") = Nodo_Translation.SelectSingleNode("text").InnerText
                        ' The lexicon's "de" is stored in the internal column te, and
                        ' langToLexicon maps it back.
                        Case "de"
                            newDataRow("te") = Nodo_Translation.SelectSingleNode("text").InnerText
                        Case "ro"
                            newDataRow("ro") = Nodo_Translation.SelectSingleNode("text").InnerText
                        Case "ru"
                            newDataRow("ru") = Nodo_Translation.SelectSingleNode("text").InnerText
                    End Select

                End If

            Next

            ' Svuoto le traduzioni identiche alla stringa principale in italiano
            With newDataRow

                ' A translation equal to the Italian text is treated as untranslated and emptied,
                ' so EsportaXml omits it.
                If .Item("it") = .Item("en") Then .Item("en") = String.Empty
                If .Item("it") = .Item("fr") Then .Item("fr") = String.Empty
                If .Item("it") = .Item("te") Then .Item("te") = String.Empty
                If .Item("it") = .Item("ro") Then .Item("ro") = String.Empty
                If .Item("it") = .Item("ru") Then .Item("ru") = String.Empty

            End With


            Try ' aggiungiamo il record al datatable

                ' A duplicate key makes Rows.Add throw. The first row with that Italian text is
                ' kept, and later ones are only logged.
                dtTraduzioni.Rows.Add(newDataRow)

            Catch

                ' Il record è già presente: lo registriamo nel log
                Generale.WriteLog("Record duplicato: " & Nodo_lexicon_string.SelectSingleNode("text").InnerText)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' A missing database file does nothing and shows no message. Rows are read through the primary
    ''' key, so a duplicate key fails the whole read, and the table loaded before stays in use.
    ''' </summary>
    Private Sub tsbApriDatabase_Click(sender As System.Object, e As System.EventArgs) Handles tsbApriDatabase.Click

        Dim strDatabasePathFileName As String
        Dim dtTraduzioniPrecedente As Data.DataTable = dtTraduzioni

        ' Cerco il database nella cartella di lavoro
        strDatabasePathFileName = GetWorkingFolder() & "\" & mcstNomeDatabase

        ' Se il database non esiste non possiamo caricare le traduzioni
        If My.Computer.FileSystem.FileExists(strDatabasePathFileName) Then

            ' Creo la tabella per importare il file XML
            CreaTabellaTraduzioni()

            Try

                ' Leggo direttamente dal database
                dtTraduzioni.ReadXml(strDatabasePathFileName)

                ' Preparo il datagridview con la tabella appena creata
                ConfiguraTabellaTraduzioni()

                ' Aggiorno la toolbar
                ToolBarUpdate()

                ' Aggiorno la barra di stato
                slblMessaggi.Text = "Pronto"

            Catch
                dtTraduzioni = dtTraduzioniPrecedente
                slblMessaggi.Text = "Errore lettura file """ & strDatabasePathFileName & """"
                MsgBox("Errore lettura file """ & strDatabasePathFileName & """", MsgBoxStyle.Critical, Application.ProductName)
            End Try


        End If

    End Sub

    ''' <summary>
    ''' Binds dtTraduzioni and sets the columns by position, so it depends on the column order of
    ''' CreaTabellaTraduzioni. Italian and English are read-only, while French, German, Romanian and
    ''' key start hidden. Russian is the only editable language column.
    ''' </summary>
    Private Sub ConfiguraTabellaTraduzioni()

        With dgwTraduzioni

            .DataSource = dtTraduzioni

            With .Columns

                ' Colonna Italiano | "it"
                With .Item(0)
                    .HeaderText = "Italiano"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .ReadOnly = True

                End With

                ' Colonna Inglese | "en"
                With .Item(1)
                    .HeaderText = "Inglese"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .ReadOnly = True
                End With

                ' Colonna Francese | "fr"
                With .Item(2)
                    .HeaderText = "Francese"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .Visible = False
                End With

                ' Colonna Tedesco | "te"
                With .Item(3)
                    .HeaderText = "Tedesco"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .Visible = False
                End With

                ' Colonna Rumeno | "ro"
                With .Item(4)
                    .HeaderText = "Rumeno"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .Visible = False
                End With

                ' Colonna Russo | "ru"
                With .Item(5)
                    .HeaderText = "Russo"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                End With

                With .Item(6)
                    .HeaderText = "Key"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    .ValueType = Type.GetType("System.String")
                    .Visible = False
                End With
            End With
        End With

    End Sub

    ''' <summary>
    ''' Enabling tscLingue does not reapply its current selection, so column visibility stays as
    ''' ConfiguraTabellaTraduzioni set it until the selection changes. tsbTrova is left to
    ''' tstbTrova_TextChanged.
    ''' </summary>
    Private Sub ToolBarUpdate()
        tsbSalvaDatabase.Enabled = True
        tsbEsportaXml.Enabled = True
        tscLingue.Enabled = True
        tsbConvalida.Enabled = True
        tstbTrova.Enabled = True
        tstbTipoTrova.Enabled = True
        tsbDizionario.Enabled = True
        tsbUnione.Enabled = True
    End Sub

#End Region

#Region "Procedure per il salvataggio del database"


    Private Sub tsbSalvaDatabase_Click(sender As System.Object, e As System.EventArgs) Handles tsbSalvaDatabase.Click
        If SalvaDatabase() Then MsgBox("Database salvato", MsgBoxStyle.Information, Application.ProductName)
    End Sub

    ''' <summary>
    ''' Returns True only after a successful write. With no table loaded it returns the default
    ''' False without writing. The file is overwritten each time, with the schema embedded. A failed
    ''' write is shown to the user, also from autosave and on closing.
    ''' </summary>
    Private Function SalvaDatabase() As Boolean

        Dim strDatabasePathFileName As String

        ' cerco il database nella cartella di lavoro
        strDatabasePathFileName = GetWorkingFolder() & "\" & mcstNomeDatabase

        If Not (dtTraduzioni Is Nothing) Then

            Try
                dtTraduzioni.WriteXml(strDatabasePathFileName, Data.XmlWriteMode.WriteSchema)

                SalvaDatabase = True


            Catch
                SalvaDatabase = False
                MsgBox("Errore scrittura file """ & strDatabasePathFileName & """", MsgBoxStyle.Critical, Application.ProductName)

            End Try

        End If

    End Function

#End Region

    ' Metto di default il codice ASCII 1 al posto del carattere spazio
    Private Sub dgwTraduzioni_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwTraduzioni.CellEndEdit

        ' Se è stato cambiato il testo italiano allora formatto la key
        If e.ColumnIndex = 0 Then
            ' Keeps the key in step with an edited Italian text, using the same space replacement
            ' as the import.
            dgwTraduzioni.CurrentRow.Cells(6).Value = dgwTraduzioni.CurrentRow.Cells(0).Value.ToString().Replace(" ", System.Convert.ToChar(1))
        End If

    End Sub

    Private Sub dgwTraduzioni_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwTraduzioni.CellEnter


        With dgwTraduzioni
            ' aggiorniamo il display purchè non ci troviamo sulla riga di default
            If Not .CurrentRow.IsNewRow Then

                txtItaliano.Text = .CurrentRow.Cells("it").Value.ToString
                ' Setting this text raises txtTraduzione_TextChanged, which writes the same value
                ' back into the current cell.
                txtTraduzione.Text = .CurrentCell.Value.ToString

            Else
                ' altrimenti per garanzia lo puliamo
                txtItaliano.Text = String.Empty
                txtTraduzione.Text = String.Empty

            End If

            ' Only the Russian column, index 5, can be edited through the text box, matching the
            ' grid, where it is the only editable language.
            txtTraduzione.ReadOnly = (.CurrentCell.ColumnIndex <> 5)

        End With
    End Sub

    ''' <summary>
    ''' A Commit error is taken as a duplicate key. Because the key is derived from the Italian
    ''' text, the message names the Italian column. Errors in other contexts are swallowed, and
    ''' having this handler at all stops the grid's default error dialog.
    ''' </summary>
    Private Sub dgwTraduzioni_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgwTraduzioni.DataError

        ' se si tratta di un errore di contesto allora mostriamo all'utente che c'è un errore
        If e.Context = DataGridViewDataErrorContexts.Commit Then

            MessageBox.Show("Valore già presente nella colonna Italiano", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    ' Al momento dell'editing di una cella colleghiamo la casella di modifica
    Private Sub dgwTraduzioni_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgwTraduzioni.EditingControlShowing


        ' add the TextChanged event handler each time the editing textbox shows 
        Dim tb As TextBox = TryCast(e.Control, TextBox)
        If Not (tb Is Nothing) Then

            ' The grid reuses the same editing TextBox, so removing before adding keeps exactly
            ' one handler attached.
            RemoveHandler tb.TextChanged, AddressOf textBoxEdit_TextChanged

            ' add the event handler 
            AddHandler tb.TextChanged, AddressOf textBoxEdit_TextChanged

        End If


    End Sub

    ' Sincronizziamo la casella di traduzione con il testo in modifica nella cella
    Private Sub textBoxEdit_TextChanged(sender As Object, e As EventArgs)

        With DirectCast(sender, TextBox)

            ' Detaching keeps txtTraduzione_TextChanged from writing back into the cell whose
            ' editor is raising this event.
            RemoveHandler txtTraduzione.TextChanged, AddressOf txtTraduzione_TextChanged
            ' Leggiamo il nuovo testo
            txtTraduzione.Text = .Text
            ' Aggiorniamo la Status bar
            slblLunghezzaTestoTradotto.Text = .TextLength.ToString
            ' Reiniettiamo la funzionalità  dell'evento di cambiamento
            AddHandler txtTraduzione.TextChanged, AddressOf txtTraduzione_TextChanged


        End With

    End Sub

    ' Salvataggio automatico del database
    Private Sub tmrAutoSave_Tick(sender As Object, e As System.EventArgs) Handles tmrAutoSave.Tick

        ' Writes even when nothing changed. The Windows Forms timer ticks on the UI thread, so a
        ' save never runs in the middle of another handler.
        SalvaDatabase()

    End Sub

#Region "Procedure per la convalida dei dati"

    ' Controlla le lunghezze delle frasi tradotte per verificare che non sforino i corrispettivi italiani
    Private Sub tsbConvalida_Click(sender As System.Object, e As System.EventArgs) Handles tsbConvalida.Click


        ' Checks each visible translation against its Italian text. Longer ones are selected and
        ' reported. Shorter non-empty ones are padded with spaces to the same length. Empty ones
        ' stay empty, so the export still leaves them out. Hidden languages are neither checked
        ' nor padded. Lengths count UTF-16 characters.
        If Not dtTraduzioni Is Nothing Then

            Dim lngLunghezzaIt As Integer, lngLunghezzaTr As Integer, lngIndexRow As Integer, lngIndexCol As Integer

            slblMessaggi.Text = "Convalida in corso..."

            ' cicliamo le righe del datagrid
            With dgwTraduzioni

                ' Count - 2 leaves out the grid's trailing row for new entries.
                For lngIndexRow = 0 To .Rows.Count - 2

                    ' Memorizzo la lunghezza del testo italiano
                    lngLunghezzaIt = .Rows(lngIndexRow).Cells(0).Value.ToString.Length

                    ' Cicliamo le colonne partendo dalla 1-esima
                    For lngIndexCol = 1 To .Columns.Count - 1

                        ' Leggo la lunghezza del della colonna visibile
                        If .Columns(lngIndexCol).Visible Then

                            lngLunghezzaTr = .Rows(lngIndexRow).Cells(lngIndexCol).Value.ToString.Length

                            ' Se la lunghezza della colonna tradotta è maggiore di ZERO allora ....
                            If lngLunghezzaTr > 0 Then

                                ' Se la lunghezza della traduzione supera quella iniziale allora SEGNALAZIONE
                                If lngLunghezzaIt < lngLunghezzaTr Then

                                    ' posizionamento su errore
                                    .CurrentCell = .Rows(lngIndexRow).Cells(lngIndexCol)

                                    slblMessaggi.Text = "La lunghezza della traduzione è superiore a quella in iniziale"
                                    ' Answering No stops the whole check at this cell, while Yes
                                    ' goes on with the next column.
                                    If MsgBoxResult.No = MsgBox("La lunghezza della traduzione è superiore a quella in iniziale. Ignorare il problema?", vbQuestion + vbYesNo, Application.ProductName) Then Exit Sub


                                    ' Se le lunghezze sono differenti allora mettere degli spazi alla fine della stringa
                                ElseIf lngLunghezzaIt > lngLunghezzaTr Then

                                    ' Example: with an Italian text of 10 characters, "Start" (5)
                                    ' gets 5 spaces and reaches 10. The key column, visible under
                                    ' "[Tutte]", always has the Italian length and is never
                                    ' changed.
                                    .Rows(lngIndexRow).Cells(lngIndexCol).Value = (.Rows(lngIndexRow).Cells(lngIndexCol).Value & Space(lngLunghezzaIt - lngLunghezzaTr))

                                End If

                            End If

                        End If

                    Next

                Next


            End With

            slblMessaggi.Text = "Pronto"

        End If


    End Sub


#End Region

#Region "Pprocedure per settare le lingue da visualizzare tramite la ToolStripComboBox"

    Private Sub tscLingue_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles tscLingue.SelectedIndexChanged

        ' The guard keeps column changes from running before ToolBarUpdate, that is, before a
        ' table is bound.
        If tscLingue.Enabled Then ColumnsUpdate()

    End Sub

    ''' <summary>
    ''' Column 0, Italian, always stays visible.
    ''' </summary>
    Private Sub ColumnsUpdate()

        Dim IndexColumn As Integer

        With dgwTraduzioni

            ' Sospendiamo il rendering della tabella per evitare
            ' sfarfallii grafici
            .SuspendLayout()

            ' se indice è zero allora facciamo vedere tutte le colonne
            If tscLingue.SelectedIndex = 0 Then

                ' "[Tutte]" shows every column from 1 onward, including French, German, Romanian
                ' and the key.
                For IndexColumn = 1 To .Columns.Count - 1

                    .Columns(IndexColumn).Visible = True

                Next

            Else

                ' Altrimenti nascondiamo tutte le colonne
                For IndexColumn = 1 To .Columns.Count - 1

                    .Columns(IndexColumn).Visible = False

                Next

                ' e visualizziamo solo quella selezionata nella ToolStripComboBox
                ' (la voce "Russo" corrisponde alla colonna 5)
                If tscLingue.SelectedIndex = 2 Then
                    .Columns(5).Visible = True
                Else
                    .Columns(tscLingue.SelectedIndex).Visible = True
                End If

            End If

            ' Riattiviamo il rendering della tabella 
            .ResumeLayout(True)

        End With

    End Sub

#End Region

#Region "Procedure per il salvataggio dei dati in XML per Bradaren"


    Private Sub tsbEsportaXml_Click(sender As System.Object, e As System.EventArgs) Handles tsbEsportaXml.Click

        With SaveFileDialog

            ' Titolo
            .Title = "Esporta XML di Bradaren"
            ' Estensione
            .DefaultExt = "XML"
            ' Filtro file
            .Filter = "XML|*.xml"
            ' Imposto il file di default
            .FileName = "Lexicom.xml"

            ' Visualizzo il dialog di Windows e controllo il valore di ritorno
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                slblMessaggi.Text = "Esporta XML in corso..."
                EsportaXml(.FileName)
            End If

        End With

    End Sub

#End Region

    Private Sub txtItaliano_TextChanged(sender As Object, e As System.EventArgs) Handles txtItaliano.TextChanged

        slblLunghezzaTestoItaliano.Text = txtItaliano.TextLength.ToString

    End Sub

    Private Sub tsbTrova_Click(sender As System.Object, e As System.EventArgs) Handles tsbTrova.Click

        Select Case DirectCast(tstbTipoTrova.SelectedItem, ComboboxItem).Value

            Case TipoTrova.StartsWith
                TrovaTesto_StartsWith()

            Case TipoTrova.EndWith
                TrovaTesto_EndsWith()

            Case Else
                TrovaTesto_Contains()

        End Select


    End Sub

    ''' <summary>
    ''' Contains search over the visible cells, Italian included. The forward pass starts at the row
    ''' after the current one, so a second match in the current row is never reached. The wrap pass
    ''' covers rows from the top up to, but not including, the row where this search text was first
    ''' used. Example: with 10 rows and a first search from row 6, rows 7 to 9 are searched and then
    ''' rows 0 to 5; row 6 itself is never tested. TrovaTesto_StartsWith and TrovaTesto_EndsWith
    ''' repeat this logic with their own state, so a change here belongs in all three.
    ''' </summary>
    Private Sub TrovaTesto_Contains()

        ' Verificare la presenza di un database caricato in memoria
        If Not dtTraduzioni Is Nothing Then

            ' Variabili contatore 
            Dim intRowsIndex As Integer, intColumnsIndex As Integer, intRowsIndex2 As Integer, intColumnsIndex2 As Integer

            slblMessaggi.Text = "Ricerca in corso..."

            ' Caching del datagridView
            With dgwTraduzioni

                ' Verifichiamo se la stringa di ricerca è differente dalla precedente che abbiamo cercato
                ' se si rimpiazziamo la stringa salvata con quella nuova e salviamo la riga di partenza per 
                ' la ricerca 
                If Not (strTextFind = tstbTrova.Text) Then

                    strTextFind = tstbTrova.Text
                    ' The wrap limit is fixed only when the search text changes. Later presses of
                    ' F3 with the same text keep the first starting row even as the current row
                    ' moves.
                    mintStartRigaFind = .CurrentRow.Index

                End If

                For intRowsIndex2 = .CurrentRow.Index + 1 To .Rows.Count - 2

                    For intColumnsIndex2 = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex2).Visible Then

                            ' String.Contains compares ordinally, so this search is case-sensitive
                            ' and culture-independent.
                            If .Rows(intRowsIndex2).Cells(intColumnsIndex2).Value.ToString.Contains(strTextFind) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex2).Cells(intColumnsIndex2)
                                slblMessaggi.Text = "Pronto"


                                Exit Sub

                            End If

                        End If

                    Next

                Next


                For intRowsIndex = 0 To mintStartRigaFind - 1

                    For intColumnsIndex = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex).Visible Then

                            If .Rows(intRowsIndex).Cells(intColumnsIndex).Value.ToString.Contains(strTextFind) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex).Cells(intColumnsIndex)
                                slblMessaggi.Text = "Pronto"

                                Exit Sub

                            End If

                        End If

                    Next

                Next

            End With

            MsgBox("Ricerca completata", MsgBoxStyle.Information, Application.ProductName)

            slblMessaggi.Text = "Pronto"

        End If

    End Sub
    Private Sub TrovaTesto_StartsWith()

        ' Verificare la presenza di un database caricato in memoria
        If Not dtTraduzioni Is Nothing Then

            ' Variabili contatore 
            Dim intRowsIndex As Integer, intColumnsIndex As Integer, intRowsIndex2 As Integer, intColumnsIndex2 As Integer

            slblMessaggi.Text = "Ricerca in corso..."

            ' Caching del datagridView
            With dgwTraduzioni

                ' Verifichiamo se la stringa di ricerca è differente dalla precedente che abbiamo cercato
                ' se si rimpiazziamo la stringa salvata con quella nuova e salviamo la riga di partenza per 
                ' la ricerca 
                If Not (strTextStartWith = tstbTrova.Text) Then

                    strTextStartWith = tstbTrova.Text
                    mintStartRigaStartWith = .CurrentRow.Index

                End If

                For intRowsIndex2 = .CurrentRow.Index + 1 To .Rows.Count - 2

                    For intColumnsIndex2 = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex2).Visible Then

                            ' StartsWith(String) compares using the current culture, unlike the
                            ' Contains search.
                            If .Rows(intRowsIndex2).Cells(intColumnsIndex2).Value.ToString.StartsWith(strTextStartWith) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex2).Cells(intColumnsIndex2)
                                slblMessaggi.Text = "Pronto"

                                Exit Sub

                            End If

                        End If

                    Next

                Next


                For intRowsIndex = 0 To mintStartRigaStartWith - 1

                    For intColumnsIndex = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex).Visible Then

                            If .Rows(intRowsIndex).Cells(intColumnsIndex).Value.ToString.StartsWith(strTextStartWith) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex).Cells(intColumnsIndex)
                                slblMessaggi.Text = "Pronto"

                                Exit Sub

                            End If

                        End If

                    Next

                Next

            End With

            MsgBox("Ricerca completata", MsgBoxStyle.Information, Application.ProductName)
            slblMessaggi.Text = "Pronto"

        End If

    End Sub

    Private Sub TrovaTesto_EndsWith()

        ' Verificare la presenza di un database caricato in memoria
        If Not dtTraduzioni Is Nothing Then

            ' Variabili contatore 
            Dim intRowsIndex As Integer, intColumnsIndex As Integer, intRowsIndex2 As Integer, intColumnsIndex2 As Integer

            slblMessaggi.Text = "Ricerca in corso..."

            ' Caching del datagridView
            With dgwTraduzioni

                ' Verifichiamo se la stringa di ricerca è differente dalla precedente che abbiamo cercato
                ' se si rimpiazziamo la stringa salvata con quella nuova e salviamo la riga di partenza per 
                ' la ricerca 
                If Not (strTextEndWith = tstbTrova.Text) Then

                    strTextEndWith = tstbTrova.Text
                    mintStartRigaEndWith = .CurrentRow.Index

                End If

                For intRowsIndex2 = .CurrentRow.Index + 1 To .Rows.Count - 2

                    For intColumnsIndex2 = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex2).Visible Then

                            ' EndsWith(String) compares using the current culture, unlike the
                            ' Contains search.
                            If .Rows(intRowsIndex2).Cells(intColumnsIndex2).Value.ToString.EndsWith(strTextEndWith) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex2).Cells(intColumnsIndex2)
                                slblMessaggi.Text = "Pronto"

                                Exit Sub

                            End If

                        End If

                    Next

                Next


                For intRowsIndex = 0 To mintStartRigaEndWith - 1

                    For intColumnsIndex = 0 To dgwTraduzioni.Columns.Count - 1

                        ' Solo se la colonna è visibile
                        If dgwTraduzioni.Columns(intColumnsIndex).Visible Then


                            If .Rows(intRowsIndex).Cells(intColumnsIndex).Value.ToString.EndsWith(strTextEndWith) Then

                                ' selezioniamo la cella
                                .CurrentCell = .Rows(intRowsIndex).Cells(intColumnsIndex)
                                slblMessaggi.Text = "Pronto"

                                Exit Sub

                            End If

                        End If

                    Next

                Next

            End With

            MsgBox("Ricerca completata", MsgBoxStyle.Information, Application.ProductName)
            slblMessaggi.Text = "Pronto"

        End If

    End Sub

    ''' <summary>
    ''' This is the only place tsbTrova is enabled, so it also gates F3.
    ''' </summary>
    Private Sub tstbTrova_TextChanged(sender As Object, e As System.EventArgs) Handles tstbTrova.TextChanged

        ' Abilitiamo il bottone di ricerca solo quando almeno ci è attaccto un carattere
        tsbTrova.Enabled = tstbTrova.TextLength > 0

    End Sub

    ''' <summary>
    ''' Rebuilds the lexicon XML from dtTraduzioni. Each row gives one lexicon_string with its
    ''' Italian text and a single meaning with id 0 and the fixed text "No meaning defined". Extra
    ''' meanings and meaning texts from an imported file are not carried over.
    ''' </summary>
    Private Sub EsportaXml(NomeFile As String)

        ' variabili di utility 
        Dim Xml_Attribute As System.Xml.XmlAttribute

        Dim xmlDoc As New System.Xml.XmlDocument

        Dim xmlElement_lexicon As System.Xml.XmlElement
        Dim xmlElement_lexicon_string As System.Xml.XmlElement
        Dim xmlElement_text As System.Xml.XmlElement
        Dim xmlElement_meanings As System.Xml.XmlElement
        Dim xmlElement_meaning As System.Xml.XmlElement
        Dim xmlElement_meaning_text As System.Xml.XmlElement
        Dim xmlElement_translations As System.Xml.XmlElement
        Dim xmlElement_translation As System.Xml.XmlElement
        Dim xmlElement_translation_text As System.Xml.XmlElement

        Dim lngIdTagXml As Integer = 0
        Dim xmlDeclaration As Xml.XmlDeclaration

        ' create declaration 
        ' XmlDocument.Save writes the file in the encoding named here.
        xmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-16", String.Empty)
        xmlDoc.AppendChild(xmlDeclaration)

        ' Creating the Lexicon 
        xmlElement_lexicon = xmlDoc.CreateElement("lexicon")
        xmlDoc.AppendChild(xmlElement_lexicon)



        With dtTraduzioni

            Dim lngIndexRow As Integer, lngIndexColumn As Integer


            For lngIndexRow = 0 To .Rows.Count - 1

                xmlElement_lexicon_string = xmlDoc.CreateElement("lexicon_string")

                Xml_Attribute = xmlDoc.CreateAttribute("id")
                ' One counter numbers both lexicon_string and translation elements, so every id is
                ' unique in the file. Example: a first row with English and Russian gets id 1, its
                ' translations get 2 and 3, and the next row starts at 4.
                lngIdTagXml += 1
                Xml_Attribute.Value = lngIdTagXml.ToString
                xmlElement_lexicon_string.Attributes.Append(Xml_Attribute)


                xmlElement_text = xmlDoc.CreateElement("text")
                xmlElement_text.InnerText = (.Rows(lngIndexRow)(0)).ToString
                xmlElement_lexicon_string.AppendChild(xmlElement_text)

                xmlElement_meanings = xmlDoc.CreateElement("meanings")
                xmlElement_lexicon_string.AppendChild(xmlElement_meanings)

                xmlElement_meaning = xmlDoc.CreateElement("meaning")
                xmlElement_meanings.AppendChild(xmlElement_meaning)

                Xml_Attribute = xmlDoc.CreateAttribute("id")
                Xml_Attribute.Value = "0"
                xmlElement_meaning.Attributes.Append(Xml_Attribute)

                xmlElement_meaning_text = xmlDoc.CreateElement("text")
                xmlElement_meaning_text.InnerText = "No meaning defined"
                xmlElement_meaning.AppendChild(xmlElement_meaning_text)

                xmlElement_translations = xmlDoc.CreateElement("translations")
                xmlElement_meaning.AppendChild(xmlElement_translations)

                ' Columns 1 to Count - 2 are en, fr, te, ro and ru; the last column, key, is never
                ' exported. Empty translations are left out, so import and export drop the same
                ' blanks. Every language is written regardless of what the grid shows, in table
                ' order rather than grid order.
                For lngIndexColumn = 1 To .Columns.Count - 2

                    If Not (.Rows(lngIndexRow)(lngIndexColumn).ToString = String.Empty) Then

                        xmlElement_translation = xmlDoc.CreateElement("translation")
                        xmlElement_translations.AppendChild(xmlElement_translation)

                        Xml_Attribute = xmlDoc.CreateAttribute("id")
                        lngIdTagXml += 1
                        Xml_Attribute.Value = lngIdTagXml.ToString

                        xmlElement_translation.Attributes.Append(Xml_Attribute)

                        Xml_Attribute = xmlDoc.CreateAttribute("lang")
                        Xml_Attribute.Value = langToLexicon(.Columns(lngIndexColumn).ColumnName)
                        xmlElement_translation.Attributes.Append(Xml_Attribute)

                        xmlElement_translation_text = xmlDoc.CreateElement("text")
                        xmlElement_translation_text.InnerText = (.Rows(lngIndexRow)(lngIndexColumn)).ToString

                        xmlElement_translation.AppendChild(xmlElement_translation_text)

                    End If

                Next

                xmlElement_lexicon.AppendChild(xmlElement_lexicon_string)

            Next

        End With


        Try
            xmlDoc.Save(NomeFile)
        Catch
            MsgBox("Errore scrittura file """ & NomeFile & """", MsgBoxStyle.Critical, Application.ProductName)
        End Try

    End Sub

    ''' <summary>
    ''' Inverse of the import mapping: the internal column te carries the lexicon's "de", and every
    ''' other column name is already the lexicon code.
    ''' </summary>
    Private Function langToLexicon(InternalLang As String) As String

        Select Case InternalLang

            Case "te"
                langToLexicon = "de"

            Case Else
                langToLexicon = InternalLang

        End Select

    End Function

    ''' <summary>
    ''' Writes the text box into the current cell. On the new-entry row it writes only while that
    ''' cell is in edit mode, so merely entering the row does not add one. It also runs for the
    ''' assignments in CellEnter, writing back the cell's own value.
    ''' </summary>
    Private Sub txtTraduzione_TextChanged(sender As Object, e As System.EventArgs) Handles txtTraduzione.TextChanged

        ' Se non saliamo correttamente il testo è perchè siamo in cima al data grid
        If Not dgwTraduzioni.CurrentCell Is Nothing Then

            ' Andiamo per la visualizzazione e scegliamo sempre la selezionata 
            ' solo quando la riga non è di default altrimenti dobbiamo imporre che le mani siano nella cella
            If Not (dgwTraduzioni.CurrentRow.IsNewRow) Or dgwTraduzioni.CurrentCell.IsInEditMode Then dgwTraduzioni.CurrentCell.Value = txtTraduzione.Text

            ' Aggiorniamo la Status bar
            slblLunghezzaTestoTradotto.Text = txtTraduzione.TextLength.ToString

        End If

    End Sub

    ''' <summary>
    ''' The OpenFileDialog is shared with import and merge. Properties not set here, such as Filter,
    ''' keep their values from the last use.
    ''' </summary>
    Private Sub tsbDizionario_Click(sender As System.Object, e As System.EventArgs) Handles tsbDizionario.Click

        With OpenFileDialog

            ' Titolo
            .Title = "Selezionare il dizionario XML"
            ' Estensione
            .DefaultExt = "xml"
            ' Imposto il file di default
            .FileName = "Dizionario.xml"

            ' Visualizzo il dialog di Windows e controllo il valore di ritorno
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                slblMessaggi.Text = "Traduzione in corso..."
                Traduci(.FileName)
            End If


        End With
    End Sub


    ''' <summary>
    ''' Fills empty cells of the target language from a dictionary file laid out like EvveFenDB.xml.
    ''' Cells that already hold text are never overwritten. A missing file does nothing and shows no
    ''' message. A file that cannot be read shows an error and changes no cell.
    ''' </summary>
    Private Sub Traduci(strDatabaseDizionario As String)

        ' Definiamo una tabella per salvare il dizionario in ingresso
        Dim dtDizionario As Data.DataTable
        Dim column As Data.DataColumn
        Dim PrimaryKeyColumn(0) As Data.DataColumn

        Dim lngGridIndexRow As Integer, lngGridIndexColumn As Integer

        Dim drFind() As Data.DataRow

        Dim strIt As String, strItLeftTrim As String, strItTrim As String

        ' Definiamo i prepended e gli appended spaces
        Dim prependedSpaces As String
        Dim appendedSpaces As String


        ' Verifichiamo se la timatbella è presente sul computer
        If My.Computer.FileSystem.FileExists(strDatabaseDizionario) Then


            ' Ricreiamo in memoria la struttura della timatbelle
            dtDizionario = New Data.DataTable("Traduzioni")

            With dtDizionario

                .CaseSensitive = True

                With .Columns

                    column = .Add("it", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Element

                    column = .Add("en", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("fr", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("te", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("ro", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("ru", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("key", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute
                    column.Unique = True

                    PrimaryKeyColumn(0) = column

                End With

                .PrimaryKey = PrimaryKeyColumn

            End With

            ' Scriviamo e testiamo la lettura del dizionario
            Try

                ' Leggo direttamente dal database
                dtDizionario.ReadXml(strDatabaseDizionario)

            Catch

                slblMessaggi.Text = "Errore lettura file """ & strDatabaseDizionario & """"
                MsgBox("Errore lettura file """ & strDatabaseDizionario & """", MsgBoxStyle.Critical, Application.ProductName)
                slblMessaggi.Text = "Pronto"

                Exit Sub

            End Try

            ' Ciclo le liree della tabella da tradurre
            With dgwTraduzioni

                ' Count - 2 leaves out the grid's trailing row for new entries. The target is the
                ' first visible column after Italian: English in the default layout and under
                ' "[Tutte]", Russian when "Russo" is chosen. The same index is read from the
                ' dictionary row, so both tables must keep the column order of
                ' CreaTabellaTraduzioni.
                For lngGridIndexRow = 0 To .Rows.Count - 2

                    ' identificaiamo la tesxt di partenza della traduzione
                    For lngGridIndexColumn = 1 To .Columns.Count - 1

                        ' Usciamo dall cicloa al momento in cui troviamo la prima colonna visibile
                        If .Columns(lngGridIndexColumn).Visible Then Exit For

                    Next


                    ' A failure reading the grid cell selects that cell and ends the whole pass.
                    ' Failures inside one lookup are swallowed by the inner Catch and only skip
                    ' that row.
                    Try

                        ' Controlliamo se la colonna scelta ha qualcosa 
                        ' -> SI : passiamo al ciclo successivo
                        ' -> NO : effettuiamo il controllo
                        If .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString = String.Empty Then

                            ' memorizzo la stringa "it" corrente
                            strIt = .Rows(lngGridIndexRow).Cells(0).Value.ToString

                            ' Lookup order is the exact Italian text, then the text with leading
                            ' spaces removed, then the fully trimmed text. Only the exact match
                            ' copies the dictionary value as it stands, even when that value is
                            ' empty. The trimmed matches put back the spaces cut from the Italian
                            ' text. Apostrophes are doubled because the value sits inside a
                            ' DataTable.Select string literal, where a text like "l'asse" would
                            ' otherwise end it. Matching is case-sensitive because the dictionary
                            ' table sets CaseSensitive.
                            Try
                                '-----------------------------------------------------------------------------------------
                                '
                                ' SELECT 1 : Le due stringhe dovrrebbero essere normali
                                '
                                '-----------------------------------------------------------------------------------------

                                drFind = dtDizionario.Select("it = '" & strIt.Replace("'", "''") & "'")


                                If drFind.Count = 0 Then

                                    strItLeftTrim = LTrim(strIt)

                                    drFind = dtDizionario.Select("it = '" & strItLeftTrim.Replace("'", "''") & "'")

                                    If drFind.Count = 0 Then


                                        ' Ritmiamo la stringa italiana
                                        strItTrim = strIt.Trim

                                        ' Neither the exact nor the left-trimmed text is in the
                                        ' dictionary. The trimmed text is the last try, and its
                                        ' translation gets both the leading and the trailing
                                        ' spaces back.
                                        drFind = dtDizionario.Select("it = '" & strItTrim.Replace("'", "''") & "'")

                                        If drFind.Count > 0 Then

                                            ' Devo controllare se la parte estera è vuota e in tal caso non faccio nulla
                                            If Not drFind(0).Item(lngGridIndexColumn).ToString.Trim = String.Empty Then

                                                ' Se si è arrivati qui allora è perchè dobbiamo effettuare il padding della 
                                                ' stringa inglese aggiungendo gli spazi fuori taglio

                                                prependedSpaces = New String(" "c, strIt.Length - strItLeftTrim.Length)
                                                appendedSpaces = New String(" "c, strIt.Length - RTrim(strIt).Length)

                                                ' Effettuiamo la sostituzione e in questo caso aggiungiamo gli spazi in coda e in testa
                                                .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = prependedSpaces & drFind(0).Item(lngGridIndexColumn).ToString & appendedSpaces

                                                ' Aggiustiamo la lunghezza se per caso completando la prima parte abbiamo sforato
                                                ' lasciando il resoconto appeso in coda al testo tradotto
                                                If .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Length > strIt.Length AndAlso appendedSpaces.Length >= (.Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Length - strIt.Length) Then
                                                    ' The text is cut back to the Italian length only
                                                    ' when the overflow fits inside the appended spaces.
                                                    ' Example: Italian "  Avvio  " is 9 characters, with
                                                    ' 2 leading and 2 trailing spaces. The translation
                                                    ' "Starts!" becomes "  Starts!  " (11). The overflow
                                                    ' of 2 fits in the 2 appended spaces, so the result
                                                    ' is "  Starts!" (9). With "Starting" the padded
                                                    ' text is 12 long, the overflow of 3 exceeds the
                                                    ' appended spaces, and all 12 characters stay.
                                                    .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Substring(0, strIt.Length)

                                                End If


                                            End If

                                        End If


                                        ' Se trovo invece che la parte italiana somiglia di più alla prima verifichiamo
                                        ' se la parte inglese ha il resoconto oppure no
                                    Else


                                        ' The left-trimmed text matched but has no translation, so
                                        ' the fully trimmed text is tried next. When the
                                        ' left-trimmed match does have a translation, the Else
                                        ' below restores only the leading spaces, and the trailing
                                        ' spaces are expected to be part of the dictionary entry
                                        ' itself.
                                        If drFind(0).Item(lngGridIndexColumn).ToString.Trim = String.Empty Then

                                            ' Controllo se il testo inglese è buono o meno togliendo i blanck in testa e coda
                                            strItTrim = strIt.Trim

                                            drFind = dtDizionario.Select("it = '" & strItTrim.Replace("'", "''") & "'")

                                            If drFind.Count > 0 Then

                                                ' controlliamo che in questa parte la lingua estera esista 
                                                If Not drFind(0).Item(lngGridIndexColumn).ToString.Trim = String.Empty Then

                                                    ' Se si è arrivati qui allora è perchè dobbiamo effettuare il padding della 
                                                    ' stringa inglese aggiungendo gli spazi fuori taglio

                                                    prependedSpaces = New String(" "c, strIt.Length - strItLeftTrim.Length)
                                                    appendedSpaces = New String(" "c, strIt.Length - RTrim(strIt).Length)

                                                    ' Effettuiamo la sostituzione e in questo caso aggiungiamo gli spazi in coda e in testa
                                                    .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = prependedSpaces & drFind(0).Item(lngGridIndexColumn).ToString & appendedSpaces

                                                    ' Aggiustiamo la lunghezza se per caso completando la prima parte abbiamo sforato
                                                    ' lasciando il resoconto appeso in coda al testo tradotto
                                                    If .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Length > strIt.Length AndAlso appendedSpaces.Length >= (.Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Length - strIt.Length) Then
                                                        .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value.ToString.Substring(0, strIt.Length)

                                                    End If

                                                End If

                                            End If

                                            ' Se la parte italiana è da solo anche lei allora verifichiamo se 
                                            ' la parte inglese ha un resoconto


                                        Else

                                            ' Se si è arrivati qui allora è perchè dobbiamo effettuare il padding della 
                                            ' stringa inglese aggiungendo gli spazi a sinistra
                                            prependedSpaces = New String(" "c, strIt.Length - strItLeftTrim.Length)

                                            ' Effettuiamo la sostituzione e in questo caso aggiungiamo gli spazi solo in testa
                                            .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = prependedSpaces & drFind(0).Item(lngGridIndexColumn).ToString


                                        End If

                                    End If

                                Else

                                    ' Se sappiamo qualcosa allora assegniamo la traduzione prendendola 
                                    ' diretta cella del database
                                    .Rows(lngGridIndexRow).Cells(lngGridIndexColumn).Value = drFind(0).Item(lngGridIndexColumn).ToString

                                End If

                            Catch

                            End Try

                        End If

                    Catch

                        ' Posizoniamo il cursore sulla cella che ha provocato errore
                        .CurrentCell = .Rows(lngGridIndexRow).Cells(lngGridIndexColumn)

                        ' Lanciamo il messaggio di errrore
                        slblMessaggi.Text = "Errore!!!"

                        ' Usciamo dal ciclo
                        Exit For

                    End Try

                Next

            End With

            ' Facciamo sparire il messaggio e ritorna lo standby
            slblMessaggi.Text = "Pronto"


        End If
    End Sub

    ''' <summary>
    ''' Appends rows from another database whose Italian text is not already present, and never
    ''' changes existing rows. Each candidate is compared against every row, including rows added
    ''' earlier in this merge, so a text repeated in the merged file is added only once.
    ''' </summary>
    Private Sub Unisci(strDatabaseDaUnire As String)

        ' Tabella del database da unire
        Dim dtDatabaseUnione As Data.DataTable
        Dim column As Data.DataColumn
        Dim PrimaryKeyColumn(0) As Data.DataColumn

        Dim lngIndexRow As Integer, strIt As String, blnTrovato As Boolean, lngIndexRowDatabase As Integer
        Dim drNewRow As Data.DataRow


        ' Verifichiamo se il database è presente sul computer
        If My.Computer.FileSystem.FileExists(strDatabaseDaUnire) Then


            ' Ricreiamo in memoria la struttura della timatbelle
            dtDatabaseUnione = New Data.DataTable("Traduzioni")

            With dtDatabaseUnione

                .CaseSensitive = True

                With .Columns

                    column = .Add("it", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Element

                    column = .Add("en", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("fr", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("te", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("ro", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("ru", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute

                    column = .Add("key", Type.GetType("System.String"))
                    column.ColumnMapping = System.Data.MappingType.Attribute
                    column.Unique = True

                    PrimaryKeyColumn(0) = column

                End With

                .PrimaryKey = PrimaryKeyColumn

            End With

            ' Scriviamo e testiamo la lettura del database
            Try

                ' Leggo direttamente dal database
                dtDatabaseUnione.ReadXml(strDatabaseDaUnire)

            Catch

                slblMessaggi.Text = "Errore lettura file """ & strDatabaseDaUnire & """"
                MsgBox("Errore lettura file """ & strDatabaseDaUnire & """", MsgBoxStyle.Critical, Application.ProductName)
                slblMessaggi.Text = "Pronto"

                Exit Sub

            End Try

            ' Leggiamo il nuovo database
            With dtDatabaseUnione

                ' Ciclo sulle linee del nuovo database 
                For lngIndexRow = 0 To .Rows.Count - 1

                    ' Leggo il testo italiano
                    strIt = dtDatabaseUnione.Rows(lngIndexRow).Item("it").ToString


                    With dtTraduzioni

                        ' Inizializzo il flag per la ricerca
                        blnTrovato = False

                        ' Cilo le linee del database principale alando i resoconti controlliamo se
                        ' l'italiano è già presente
                        For lngIndexRowDatabase = 0 To .Rows.Count - 1

                            ' Controlliamo se il testo italiano è lo stesso
                            If .Rows(lngIndexRowDatabase)(0).ToString = strIt Then

                                blnTrovato = True
                                Exit For

                            End If

                        Next


                        ' Controlliamo se esiste il record altrimenti lo aggiungiamo
                        If blnTrovato = False Then
                            ' Agigungo una nuova linea al database 

                            drNewRow = .NewRow

                            With drNewRow
                                ' Inserisco il testo italiano
                                .Item("it") = dtDatabaseUnione.Rows(lngIndexRow).Item("it").ToString

                                ' ToString turns missing attributes, read as DBNull, into empty
                                ' strings.
                                .Item("en") = dtDatabaseUnione.Rows(lngIndexRow).Item("en").ToString
                                .Item("fr") = dtDatabaseUnione.Rows(lngIndexRow).Item("fr").ToString
                                .Item("te") = dtDatabaseUnione.Rows(lngIndexRow).Item("te").ToString
                                .Item("ro") = dtDatabaseUnione.Rows(lngIndexRow).Item("ro").ToString
                                .Item("ru") = dtDatabaseUnione.Rows(lngIndexRow).Item("ru").ToString

                                ' The key in the merged file is ignored and rebuilt from the
                                ' Italian text, as on import.
                                .Item("key") = .Item("it").ToString.Replace(" ", System.Convert.ToChar(1))


                                Try ' aggiungiamo il record al datatable

                                    dtTraduzioni.Rows.Add(drNewRow)

                                Catch

                                    ' Il record è già presente: lo registriamo nel log
                                    Generale.WriteLog("Record duplicato in fase di unione: " & drNewRow.Item("it").ToString)

                                End Try


                            End With

                        End If

                    End With

                Next

            End With

            ' Facciamo sparire il messaggio e ripristiniamo lo standby
            slblMessaggi.Text = "Pronto"


        End If

    End Sub


    Private Sub dgwTraduzioni_RowEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwTraduzioni.RowEnter


        ' A 1-based position: RowIndex 4 shows "5 di N". N is the table row count, so the
        ' new-entry row shows one past it.
        slblRiga.Text = (e.RowIndex + 1).ToString & " di " & dtTraduzioni.Rows.Count.ToString


    End Sub

    Private Sub tsbUnione_Click(sender As Object, e As System.EventArgs) Handles tsbUnione.Click


        With OpenFileDialog

            ' Titolo
            .Title = "Selezionare il BradarenTraslationDB da ubire"
            ' Estensione
            .DefaultExt = "xml"
            ' Imposto il file di default
            .FileName = "*.xml"

            ' Visualizzo il dialog di Windows e controllo il valore di ritorno
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                slblMessaggi.Text = "Unione in corso..."
                Unisci(.FileName)
            End If


        End With
    End Sub


End Class
