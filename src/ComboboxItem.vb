''' <summary>
''' One item of the search kind box: the kind in Value, and its text for the box.
''' </summary>
Public Class ComboboxItem

    Public ReadOnly Property Value As TipoTrova

    Public Sub New(Value As TipoTrova)
        Me.Value = Value
    End Sub

    ' Testo visualizzato nella ToolStripComboBox
    Public Overrides Function ToString() As String
        Select Case Value
            Case TipoTrova.StartsWith
                ToString = "Inizia con"
            Case TipoTrova.EndWith
                ToString = "Finisce con"
            Case Else
                ToString = "Contiene"
        End Select
    End Function

End Class
