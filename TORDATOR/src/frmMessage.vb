''' <summary>
''' On load, configures the LoadingCircle control and sets it rotating while leaving it hidden.
''' </summary>
Friend Class frmMessage
    Inherits System.Windows.Forms.Form

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call animate()
    End Sub

    Sub animate()
        With LoadingCircle1
            .NumberSpoke = 36
            .SpokeThickness = 4
            .InnerCircleRadius = 8
            ' The radii differ by one, so each spoke is very short.
            .OuterCircleRadius = 9
            .RotationSpeed = 20
            .Active = True
            .Visible = False
        End With
    End Sub
End Class
