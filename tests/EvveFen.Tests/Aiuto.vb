Imports System.Reflection
Imports System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a shown frmTraduzione, its private members, its message boxes and the
''' lexicon and database files they read.
''' </summary>
Module Aiuto

    ' Le finestre di messaggio già chiuse e i testi di quelle aperte durante Messaggi
    Private ReadOnly chiuse As New List(Of Form)
    Private testi As New List(Of String)

    ''' <summary>
    ''' The form as the user sees it, Load included. Its timer closes every message box, so that no
    ''' test ever waits on one.
    ''' </summary>
    Function NuovoForm() As frmTraduzione
        Dim f As New frmTraduzione
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, AddressOf ChiudiMessaggi
        AddHandler f.FormClosed, Sub() t.Dispose()
        t.Start()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' Chiude ogni MessageBoxForm di Mono senza premere alcun pulsante e ne conserva il testo
    Private Sub ChiudiMessaggi(sender As Object, e As EventArgs)
        For Each fr As Form In Application.OpenForms.Cast(Of Form).ToList()
            Dim campo = fr.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If campo IsNot Nothing AndAlso Not chiuse.Contains(fr) Then
                chiuse.Add(fr)
                testi.Add(CStr(campo.GetValue(fr)))
                fr.Close()
            End If
        Next
    End Sub

    ' I testi delle finestre di messaggio mostrate da azione, in ordine
    Function Messaggi(azione As Action) As List(Of String)
        testi = New List(Of String)
        azione()
        Return testi
    End Function

    ' File nella cartella di lavoro
    Function Lavoro(nome As String) As String
        Return IO.Path.Combine(GetWorkingFolder(), nome)
    End Function

    ' Chiama un membro non pubblico del form
    Function Chiama(f As frmTraduzione, nome As String, ParamArray argomenti() As Object) As Object
        Return GetType(frmTraduzione).GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(f, argomenti)
    End Function

    ' Scrive un file temporaneo e ne restituisce il nome
    Function FileTemp(contenuto As String) As String
        Dim nome = IO.Path.GetTempFileName()
        IO.File.WriteAllText(nome, contenuto)
        Return nome
    End Function

    ''' <summary>
    ''' A lexicon file: each entry is the Italian text followed by lang/text pairs of its first
    ''' meaning's translations.
    ''' </summary>
    Function Lessico(ParamArray voci()() As String) As String
        Dim x = <lexicon/>
        For Each v In voci
            Dim traduzioni = <translations/>
            For i = 1 To v.Length - 1 Step 2
                traduzioni.Add(<translation lang=<%= v(i) %>><text><%= v(i + 1) %></text></translation>)
            Next
            x.Add(<lexicon_string><text><%= v(0) %></text><meanings><meaning><text>m</text><%= traduzioni %></meaning></meanings></lexicon_string>)
        Next
        Return FileTemp("<?xml version=""1.0""?>" & x.ToString())
    End Function

    ''' <summary>
    ''' A database file laid out like EvveFenDB.xml: each entry is the Italian text followed by
    ''' column/value pairs.
    ''' </summary>
    Function Database(ParamArray righe()() As String) As String
        Dim x = <DocumentElement/>
        For Each r In righe
            Dim riga = <Traduzioni key=<%= r(0) %>><it><%= r(0) %></it></Traduzioni>
            For i = 1 To r.Length - 1 Step 2
                riga.SetAttributeValue(r(i), r(i + 1))
            Next
            x.Add(riga)
        Next
        Return FileTemp(x.ToString())
    End Function

    ' I nomi delle colonne visibili della griglia
    Function Visibili(f As frmTraduzione) As String
        Return String.Join(",", f.dgwTraduzioni.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name))
    End Function

    ' Le righe della griglia, escluse quella nuova, come testi separati da "|"
    Function Righe(f As frmTraduzione) As List(Of String)
        Return f.dgwTraduzioni.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString()))).ToList()
    End Function

End Module

''' <summary>
''' Base of the test classes: closes every form a test left open, as a user closing the window.
''' </summary>
Public MustInherit Class ConForm
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each fr As Form In Application.OpenForms.Cast(Of Form).ToList()
            fr.Close()
        Next
    End Sub

End Class
