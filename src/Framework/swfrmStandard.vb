Imports melralin.solutions.swWindowControls

Namespace Global.melralin.solutions.swfrmStandard

    ' The base of the program's screens: a panel of buttons down the left side, with Close, and
    ' the screen's data set.
    Public Class swfrmStandard
        Inherits Form

        Friend WithEvents pnlStandard As Panel
        Friend WithEvents swButtonClose As swButtonGeneric
        Friend myDataset As DataSet
        Public Property ZScreenId As Integer

        Public Sub New()
            pnlStandard = New Panel With {.Dock = DockStyle.Left, .Width = 80}
            swButtonClose = New swButtonGeneric With {.Text = "Close", .Location = New Point(8, 8)}
            myDataset = New DataSet
            Font = New Font("Arial", 10)
            pnlStandard.Controls.Add(swButtonClose)
            Controls.Add(pnlStandard)
            CancelButton = swButtonClose
        End Sub

        Private Sub swButtonClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles swButtonClose.Click
            Close()
        End Sub
    End Class

End Namespace
