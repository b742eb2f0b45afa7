Namespace evteren
    ''' <summary>A picture button: ImageDefault at rest, ImageMove under the mouse, ImageDown pressed.</summary>
    Public Class MyButton
        Inherits Button

        Private m_default, m_move, m_down As Image

        Public Property ImageDefault As Image
            Get
                Return m_default
            End Get
            Set(ByVal value As Image)
                m_default = value
                ' Setting the resting image also shows it at once; the other two images are only
                ' used by the mouse handlers.
                BackgroundImage = value
            End Set
        End Property

        Public Property ImageMove As Image
            Get
                Return m_move
            End Get
            Set(ByVal value As Image)
                m_move = value
            End Set
        End Property

        Public Property ImageDown As Image
            Get
                Return m_down
            End Get
            Set(ByVal value As Image)
                m_down = value
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            ' If ImageMove was never set, If falls back to ImageDefault, so hovering keeps the
            ' resting image.
            BackgroundImage = If(m_move, m_default)
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            ' Leaving always restores ImageDefault, even while the button is still pressed.
            BackgroundImage = m_default
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' Releasing the mouse sets no image, so the pressed image stays until the pointer
            ' leaves.
            BackgroundImage = If(m_down, m_default)
            MyBase.OnMouseDown(e)
        End Sub
    End Class
End Namespace
