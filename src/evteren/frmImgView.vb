Namespace evteren
    ''' <summary>Shows the picture at imgURL in the project's FullPictureBox (zoom, drag, rate menu).</summary>
    Partial Public Class frmImgView

        ''' <summary>The picture file to show; setting it loads the picture, also into an open window.</summary>
        Public Property imgURL As String
            Get
                Return m_imgURL
            End Get
            Set(ByVal value As String)
                m_imgURL = value
                FullPictureBox1.Image = Image.FromFile(value)
            End Set
        End Property
        Private m_imgURL As String
    End Class
End Namespace
