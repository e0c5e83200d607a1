Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' One test for each job of the program, started the way a user starts it.
''' </summary>
Public Class LavoriTests
    Inherits ConForm

    ''' <summary>
    ''' Starts the program the way a user does. `Run` blocks on the message loop, so the only way
    ''' back into the test is the timer started before it. After 100 ms the timer takes the last
    ''' open form, records its state and closes every form so that `Run` returns.
    ''' </summary>
    <Fact>
    Public Sub Avvio()
        Dim app As New My.MyApplication
        Dim finestra As Form = Nothing, stato As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               finestra = Application.OpenForms(Application.OpenForms.Count - 1)
                               Dim f = TryCast(finestra, frmTraduzione)
                               ' The state joins the status strip texts ("Pronto", "0 di 0", "0",
                               ' "0"), then the count of search kinds (3) and the shown kind.
                               ' "Contiene" is the text `ComboboxItem` gives for
                               ' `TipoTrova.Contains`.
                               If f IsNot Nothing Then stato = String.Join(";", f.ssStato.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text)) & ";" & f.tstbTipoTrova.Items.Count & ";" & f.tstbTipoTrova.Text
                               For Each fr As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   fr.Close()
                               Next
                           End Sub
        t.Start()
        app.Run(New String() {})
        Assert.IsType(Of frmTraduzione)(finestra)
        ' The caption carries the version of the assembly that holds `frmTraduzione`.
        Assert.Equal("EvveFen [" & GetType(frmTraduzione).Assembly.GetName().Version.ToString() & "]", finestra.Text)
        Assert.Equal("Pronto;0 di 0;0;0;3;Contiene", stato)
    End Sub

    <Fact>
    Public Sub ImportaXml()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio ciclo", "en", "Cycle start", "de", "Zyklusstart"}, {"Fine", "ru", "Конец"}))
        ' Each row has seven cells, and the last is the key: the Italian text with its space
        ' turned into `Chr(1)`, so "Avvio ciclo" gives "Avvio" & `Chr(1)` & "ciclo". English lands
        ' in cell 1, the German text in cell 3 and Russian in cell 5. A text without spaces,
        ' "Fine", is its own key.
        Assert.Equal({"Avvio ciclo|Cycle start||Zyklusstart|||Avvio" & Chr(1) & "ciclo", "Fine|||||Конец|Fine"}, Righe(f))
        Assert.Equal("Pronto", f.slblMessaggi.Text)
        Assert.True(f.tsbEsportaXml.Enabled)
        ' Anche senza dichiarazione XML
        f.ImportaXml(FileTemp(XElement.Load(Lessico({"Pausa", "en", "Break"})).ToString()))
        Assert.Equal({"Pausa|Break|||||Pausa"}, Righe(f))
    End Sub

    <Fact>
    Public Sub ApriDatabase()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio ciclo", "en", "Cycle start"}, {"Fine", "ru", "Конец"}))
        ' Chiudendo la finestra il database viene salvato
        f.Close()
        ' The new form reads back EvveFenDB.xml, which the first form wrote while closing.
        Dim g = NuovoForm()
        g.tsbApriDatabase.PerformClick()
        Assert.Equal({"Avvio ciclo|Cycle start|||||Avvio" & Chr(1) & "ciclo", "Fine|||||Конец|Fine"}, Righe(g))
        Assert.True(g.tsbUnione.Enabled)
    End Sub

    <Fact>
    Public Sub SalvaDatabase()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start"}))
        ' Deleting the file first proves that the button writes it, not an earlier test.
        IO.File.Delete(Lavoro("EvveFenDB.xml"))
        Assert.Equal({"Database salvato"}, Messaggi(AddressOf f.tsbSalvaDatabase.PerformClick))
        Dim db = XDocument.Load(Lavoro("EvveFenDB.xml"))
        ' The saved document holds an inline XML Schema element under its root. Each row is a
        ' `Traduzioni` element with every language as an attribute, as in en="Start".
        Assert.NotNull(db.Root.Element(XName.Get("schema", "http://www.w3.org/2001/XMLSchema")))
        Assert.Equal("Start", db.Root.Element("Traduzioni").@en)
    End Sub

    <Fact>
    Public Sub Unisci()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start"}))
        ' An empty log lets the last check prove that merging wrote nothing to it.
        ClearLog()
        ' "Avvio" is already in the grid and keeps "Start" instead of the database's "Go". "Fine"
        ' is new and arrives with its Russian text and its key.
        Chiama(f, "Unisci", Database({"Avvio", "en", "Go"}, {"Fine", "ru", "Конец"}))
        Assert.Equal({"Avvio|Start|||||Avvio", "Fine|||||Конец|Fine"}, Righe(f))
        ' Un testo già presente viene saltato, non registrato come duplicato
        Assert.False(IO.File.Exists(Lavoro("EvveFen.log")))
    End Sub

    <Fact>
    Public Sub EsportaXml()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start", "ru", "Пуск"}, {"Fine", "de", "Ende"}))
        Dim nome = IO.Path.GetTempFileName()
        Chiama(f, "EsportaXml", nome)
        ' FF FE is the UTF-16 little-endian byte order mark.
        Assert.Equal({&HFF, &HFE}, IO.File.ReadAllBytes(nome).Take(2).Select(Function(b) CInt(b)))
        Dim stringhe = XDocument.Load(nome).Root.Elements("lexicon_string").ToList()
        ' Ids run over strings and translations together in document order: Avvio 1, its en 2 and
        ' ru 3, Fine 4, its de 5. Empty languages get no translation element.
        Assert.Equal({"1:Avvio:2=en:Start,3=ru:Пуск", "4:Fine:5=de:Ende"}, stringhe.Select(Function(s) s.@id & ":" & s.<text>.Value & ":" & String.Join(",", s...<translation>.Select(Function(t) t.@id & "=" & t.@lang & ":" & t.<text>.Value))))
        ' Un file che non si può scrivere viene segnalato
        Assert.StartsWith("Errore scrittura file", Assert.Single(Messaggi(Sub() Chiama(f, "EsportaXml", IO.Path.GetTempPath()))))
    End Sub

    <Fact>
    Public Sub VerificaTraduzione()
        Dim f = NuovoForm()
        ' Francese (nascosto) e russo vuoto non cambiano
        f.ImportaXml(Lessico({"Avvio ciclo", "en", "Start", "fr", "Go"}, {"Fine", "ru", "Конец"}))
        ' Validation shows one box and pads the English to the Italian length. "Avvio ciclo" has
        ' 11 characters, so "Start" gains 6 spaces. The current cell then moves to row 1, column
        ' 5, the Russian cell of "Fine".
        Assert.Single(Messaggi(AddressOf f.tsbConvalida.PerformClick))
        Assert.Equal({"Avvio ciclo|Start      |Go||||Avvio" & Chr(1) & "ciclo", "Fine|||||Конец|Fine"}, Righe(f))
        Assert.Equal({1, 5}, {f.dgwTraduzioni.CurrentCell.RowIndex, f.dgwTraduzioni.CurrentCell.ColumnIndex})
    End Sub

    <Fact>
    Public Sub ScegliLingue()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start"}))
        ' Index 2 shows only it and ru, index 1 it and en, and index 0 every column including key.
        f.tscLingue.SelectedIndex = 2
        Assert.Equal("it,ru", Visibili(f))
        f.tscLingue.SelectedIndex = 1
        Assert.Equal("it,en", Visibili(f))
        f.tscLingue.SelectedIndex = 0
        Assert.Equal("it,en,fr,te,ro,ru,key", Visibili(f))
    End Sub

    <Fact>
    Public Sub Trova()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}, {"Fine"}, {"Avvio rapido"}))
        ' The search starts after the current row, so from row 1 "vvi" skips row 0 and finds
        ' "Avvio rapido" in row 2.
        f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(1).Cells(0)
        ' la casella di ricerca, vuota, deve poter ricevere il testo
        Assert.True(f.tstbTrova.Width >= 100, "larga " & f.tstbTrova.Width)
        f.tstbTrova.Text = "vvi"
        f.tsbTrova.PerformClick()
        Assert.Equal(2, f.dgwTraduzioni.CurrentCell.RowIndex)
        ' F3 ripete la ricerca ripartendo dall'inizio
        Chiama(f, "OnKeyDown", New KeyEventArgs(Keys.F3))
        Assert.Equal(0, f.dgwTraduzioni.CurrentCell.RowIndex)
    End Sub

    <Fact>
    Public Sub Dizionario()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}, {"Fine"}))
        ' Only the English comes from the dictionary. "Fine" has no entry there, so it stays empty
        ' and only its key is filled.
        Chiama(f, "Traduci", Database({"Avvio", "en", "Start"}))
        Assert.Equal({"Avvio|Start|||||Avvio", "Fine||||||Fine"}, Righe(f))
    End Sub

    <Fact>
    Public Sub ModificaTraduzione()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start"}, {"Fine ciclo", "ru", "Конец"}))
        ' Selecting a translation cell fills both text boxes and the status strip: "2 di 2" is the
        ' row counter, 10 the length of "Fine ciclo" and 5 the length of "Конец".
        f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(1).Cells(5)
        Assert.Equal({"Fine ciclo", "Конец", "2 di 2", "10", "5"}, {f.txtItaliano.Text, f.txtTraduzione.Text, f.slblRiga.Text, f.slblLunghezzaTestoItaliano.Text, f.slblLunghezzaTestoTradotto.Text})
        Assert.False(f.txtTraduzione.ReadOnly)
        ' Typing in the box writes through to the grid cell and recounts: "Конец цикла" has 11
        ' characters.
        f.txtTraduzione.Text = "Конец цикла"
        Assert.Equal("Конец цикла", f.dgwTraduzioni.Rows(1).Cells(5).Value)
        Assert.Equal("11", f.slblLunghezzaTestoTradotto.Text)
    End Sub

End Class
