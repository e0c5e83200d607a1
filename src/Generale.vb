''' <summary>
''' Cartella di lavoro del programma e log degli errori dell'ultima esecuzione.
''' </summary>
Module Generale

    ' Il log è un file di testo nella cartella di lavoro
    Private Const mcstNomeLog As String = "EvveFen.log"

    ''' <summary>
    ''' The program's own folder, where EvveFenDB.xml and the log are kept.
    ''' </summary>
    Public Function GetWorkingFolder() As String
        GetWorkingFolder = My.Application.Info.DirectoryPath
    End Function

    ' Il file di log nella cartella di lavoro
    Private Function PercorsoLog() As String
        PercorsoLog = GetWorkingFolder() & "\" & mcstNomeLog
    End Function

    ' Cancello il log dell'ultima esecuzione
    Public Sub ClearLog()
        If My.Computer.FileSystem.FileExists(PercorsoLog()) Then My.Computer.FileSystem.DeleteFile(PercorsoLog())
    End Sub

    ' Aggiungo una riga al log
    Public Sub WriteLog(Testo As String)
        My.Computer.FileSystem.WriteAllText(PercorsoLog(), Testo & vbCrLf, True)
    End Sub

End Module
