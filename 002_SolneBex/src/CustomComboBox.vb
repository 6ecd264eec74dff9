''' <summary>
''' CrlMonitorElm's monitor picker: a ComboBox.
''' </summary>
Public Class CustomComboBox
    Inherits ComboBox
End Class
