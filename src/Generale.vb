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

    ' Cancello il log dell'ultima esecuzione
    Public Sub ClearLog()
        If My.Computer.FileSystem.FileExists(GetWorkingFolder() & "\" & mcstNomeLog) Then My.Computer.FileSystem.DeleteFile(GetWorkingFolder() & "\" & mcstNomeLog)
    End Sub

    ' Aggiungo una riga al log
    Public Sub WriteLog(Testo As String)
        My.Computer.FileSystem.WriteAllText(GetWorkingFolder() & "\" & mcstNomeLog, Testo & vbCrLf, True)
    End Sub

End Module
