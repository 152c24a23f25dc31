''' <summary>
''' Version window: the program's name, version and copyright, as the report header states them.
''' </summary>
Public Class Form2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
