Namespace evteren
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class frmImgView
        Inherits System.Windows.Forms.Form

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        Private components As System.ComponentModel.IContainer

        Friend WithEvents FullPictureBox1 As HorizontalDragScrollClass.FullPictureBox

        Private Sub InitializeComponent()
            Me.FullPictureBox1 = New HorizontalDragScrollClass.FullPictureBox()
            Me.SuspendLayout()
            '
            'FullPictureBox1
            '
            Me.FullPictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.FullPictureBox1.Name = "FullPictureBox1"
            '
            'frmImgView
            '
            Me.ClientSize = New System.Drawing.Size(800, 600)
            Me.Controls.Add(Me.FullPictureBox1)
            Me.Name = "frmImgView"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "frmImgView"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
