''' <summary>
''' Shown by modSheep.Main before the licence check; it closes itself after a few seconds or when
''' clicked, so that Main goes on.
''' </summary>
Public Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = RM.GetString("splVersion") & " " & Major & "." & Minor & "." & Revision
        tmrClose.Start()
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        Me.Close()
    End Sub

    Private Sub frmSplashScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click, lblTitle.Click, lblVersion.Click
        Me.Close()
    End Sub
End Class
