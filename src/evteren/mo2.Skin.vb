Imports Common

Namespace evteren
    Partial Public Class mo2

        ''' <summary>Height of the skinned title bar; ShareApi.SetTitleButtons sets it.</summary>
        Public Property TitleHeight As Integer

        ''' <summary>
        ''' Skins the borderless window: title icon and label, close and minimise buttons with their
        ''' images, round corners (set again on resize) and the two-pixel frame mo2_Resize leaves room for.
        ''' </summary>
        Private Sub InitSkinMenu()
            ShareApi.SetTitleButtons(Me, btnClose, Nothing, btnMin)
            ShareApi.SetPictureRoundCorner(TitleBar)
            ShareApi.SetFormRoundCorner(Me)
            AddHandler Me.Resize, Sub() ShareApi.SetFormRoundCorner(Me)
            AddHandler Me.Paint, Sub(sender As Object, e As PaintEventArgs) ShareApi.DrawFormBorder(Me, e)
            AddHandler btnClose.Click, Sub() Me.Close()
            AddHandler btnMin.Click, Sub() Me.WindowState = FormWindowState.Minimized
        End Sub
    End Class
End Namespace
