''' <summary>
''' The short message of ShowPopUpForm. It closes on its button or when Timer1 ticks.
''' </summary>
Public Class FrmMessage

    Private Sub btnaction_Click(sender As Object, e As EventArgs) Handles btnaction.Click
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub

End Class
