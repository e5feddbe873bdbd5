Partial Class FormMaintenance
    Inherits System.Windows.Forms.Form

    Public WithEvents TextInfo As TextBox
    Public WithEvents TextBox1 As TextBox
    Friend WithEvents LinkTorvolia As LinkLabel
End Class
