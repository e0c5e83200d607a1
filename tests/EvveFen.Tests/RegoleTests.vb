Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class RegoleTests
    Inherits ConForm

    <Fact>
    Public Sub Importa_SvuotaLeCopieSaltaIVuotiERegistraIDuplicati()
        ' A line left from a previous run must be gone after the import, leaving only the
        ' duplicate line.
        WriteLog("esecuzione precedente")
        Dim f = NuovoForm()
        ' The first "Avvio" has English equal to its Italian, so that copy is emptied while the
        ' French is kept. "  " is skipped, and the second "Avvio" is logged and dropped, so
        ' "Start" never shows.
        f.ImportaXml(Lessico({"Avvio", "en", "Avvio", "fr", "Démarrer"}, {"  "}, {"Avvio", "en", "Start"}))
        Assert.Equal({"Avvio||Démarrer||||Avvio"}, Righe(f))
        Assert.Equal({"Record duplicato: Avvio"}, IO.File.ReadAllLines(Lavoro("EvveFen.log")))
    End Sub

    <Fact>
    Public Sub Importa_FileRotti()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}))
        ' Text that is not XML gives one box, and the same words stay in the status strip.
        Assert.Equal({"Errore apertura file XML"}, Messaggi(Sub() f.ImportaXml(FileTemp("non è XML"))))
        Assert.Equal("Errore apertura file XML", f.slblMessaggi.Text)
        ' La tabella caricata prima torna nella griglia, e resta quella da salvare
        Assert.Equal({"Avvio||||||Avvio"}, Righe(f))
        ' A lexicon with no strings, only a comment, gives one box and a different status text,
        ' while the earlier table stays in the grid.
        Assert.Single(Messaggi(Sub() f.ImportaXml(FileTemp("<?xml version=""1.0""?><lexicon><!-- nota --></lexicon>"))))
        Assert.Equal("Importazione fallita", f.slblMessaggi.Text)
        Assert.Equal({"Avvio||||||Avvio"}, Righe(f))
    End Sub

    <Fact>
    Public Sub Esporta_ReimportandoSiHannoLeStesseRighe()
        Dim f = NuovoForm()
        ' The French "Avvio" is a copy of the Italian and is emptied on import. The row for "Fine"
        ' has only empty languages, which must leave no empty text element in the export.
        f.ImportaXml(Lessico({"Avvio", "en", "Start", "fr", "Avvio", "de", "Start", "ro", "Pornire", "ru", "Пуск"}, {"Fine"}))
        Dim nome = IO.Path.GetTempFileName()
        Chiama(f, "EsportaXml", nome)
        Assert.DoesNotContain("<text></text>", IO.File.ReadAllText(nome))
        Dim g = NuovoForm()
        g.ImportaXml(nome)
        Assert.Equal(Righe(f), Righe(g))
    End Sub

    <Fact>
    Public Sub Database_SenzaTabellaNonSalvaESenzaFileNonApre()
        ' With no table loaded, closing a form saves nothing. With no file, Open leaves the grid
        ' unbound and Save disabled.
        IO.File.Delete(Lavoro("EvveFenDB.xml"))
        NuovoForm().Close()
        Assert.False(IO.File.Exists(Lavoro("EvveFenDB.xml")))
        Dim f = NuovoForm()
        f.tsbApriDatabase.PerformClick()
        Assert.Null(f.dgwTraduzioni.DataSource)
        Assert.False(f.tsbSalvaDatabase.Enabled)
    End Sub

    <Fact>
    Public Sub Database_ErroriDiLetturaEScrittura()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}))
        ' Un database con una chiave ripetuta non si apre e la tabella caricata resta quella da salvare
        IO.File.Copy(Database({"Uno"}, {"Uno"}), Lavoro("EvveFenDB.xml"), True)
        Assert.Single(Messaggi(AddressOf f.tsbApriDatabase.PerformClick))
        ' Saving after the failed open writes the imported "Avvio" table over the bad file.
        Messaggi(AddressOf f.tsbSalvaDatabase.PerformClick)
        Assert.Equal({"Avvio"}, XDocument.Load(Lavoro("EvveFenDB.xml")).Root.Elements("Traduzioni").Select(Function(t) t.<it>.Value))
        ' Un database che non si può scrivere viene segnalato alla chiusura
        IO.File.Delete(Lavoro("EvveFenDB.xml"))
        ' A folder in place of the database file makes writing fail at close. The finally block
        ' removes it so later tests can write there.
        IO.Directory.CreateDirectory(Lavoro("EvveFenDB.xml"))
        Try
            Assert.StartsWith("Errore scrittura file", Assert.Single(Messaggi(AddressOf f.Close)))
        Finally
            IO.Directory.Delete(Lavoro("EvveFenDB.xml"))
        End Try
    End Sub

    <Fact>
    Public Sub Database_SalvataggioAutomatico()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio", "en", "Start"}))
        IO.File.Delete(Lavoro("EvveFenDB.xml"))
        ' A short interval lets the autosave fire while messages are pumped, waiting at most 5
        ' seconds for the file.
        f.tmrAutoSave.Interval = 50
        Dim limite = Now.AddSeconds(5)
        While Not IO.File.Exists(Lavoro("EvveFenDB.xml")) AndAlso Now < limite
            Application.DoEvents()
        End While
        Assert.True(IO.File.Exists(Lavoro("EvveFenDB.xml")))
    End Sub

    <Fact>
    Public Sub Dizionario_RicercheSenzaSpaziENessunaSovrascrittura()
        Dim f = NuovoForm()
        ' Select ignora gli spazi in coda: "Fine  " si trova già senza gli spazi in testa
        f.ImportaXml(Lessico({"  Fine  "}, {"Stop" & vbTab}, {"Pausa", "en", "Break"}))
        ' "  Fine  " matches "Fine" and keeps its leading spaces in the translation, giving "
        ' End". "Stop" & `vbTab` still matches "Stop". "Pausa" already has "Break", which "Pause"
        ' does not replace.
        Chiama(f, "Traduci", Database({"Fine", "en", "End"}, {"Stop", "en", "Halt"}, {"Pausa", "en", "Pause"}))
        Assert.Equal({"  End", "Halt", "Break"}, f.dgwTraduzioni.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(1).Value.ToString()))
    End Sub

    <Fact>
    Public Sub Trova_TipiDiRicercaERicercaCompletata()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}, {"Fine Avvio"}, {"Avvio fine"}))
        ' La riga trovata, o il messaggio di fine ricerca
        Dim cerca = Function(riga As Integer, tipo As Integer, testo As String) As String
                        f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(riga).Cells(0)
                        f.tstbTipoTrova.SelectedIndex = tipo
                        f.tstbTrova.Text = testo
                        Dim testi = Messaggi(AddressOf f.tsbTrova.PerformClick)
                        Return If(testi.Count > 0, testi(0), f.dgwTraduzioni.CurrentCell.RowIndex.ToString())
                    End Function
        ' Of the three texts, only "Fine Avvio" contains "ne A".
        Assert.Equal("1", cerca(0, 0, "ne A"))
        Assert.Equal("2", cerca(0, 1, "Avvio"))
        ' Starting from row 1 skips its own "Fine Avvio". Row 2 "Avvio fine" does not end with
        ' "Avvio", so the search wraps to row 0.
        Assert.Equal("0", cerca(1, 2, "Avvio"))
        Assert.Equal("Ricerca completata", cerca(0, 0, "zzz"))
    End Sub

    <Fact>
    Public Sub Modifica_NellaCellaENellaChiave()
        Dim f = NuovoForm()
        f.ImportaXml(Lessico({"Avvio"}, {"Fine"}))
        f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(0).Cells(5)
        ' Text typed in the cell editor reaches the text box and the length before `EndEdit`.
        f.dgwTraduzioni.BeginEdit(True)
        f.dgwTraduzioni.EditingControl.Text = "Пуск"
        Assert.Equal({"Пуск", "4"}, {f.txtTraduzione.Text, f.slblLunghezzaTestoTradotto.Text})
        f.dgwTraduzioni.EndEdit()
        ' Una chiave già presente viene segnalata: "[Tutte]" mostra la colonna key
        f.tscLingue.SelectedIndex = 1
        f.tscLingue.SelectedIndex = 0
        ' Cell 6 is the key. Typing the key of row 0 into row 1 and leaving the cell gives one box
        ' naming the Italian column.
        f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(1).Cells(6)
        f.dgwTraduzioni.BeginEdit(True)
        f.dgwTraduzioni.EditingControl.Text = "Avvio"
        Assert.Equal({"Valore già presente nella colonna Italiano"}, Messaggi(Sub() f.dgwTraduzioni.CurrentCell = f.dgwTraduzioni.Rows(0).Cells(0)))
    End Sub

End Class
