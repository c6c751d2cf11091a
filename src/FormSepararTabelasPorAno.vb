''' <summary>
''' Sets only the caption and centres the window over its parent form.
''' </summary>
Public Class FormSepararTabelasPorAno
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Separar tabelas por ano"
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
