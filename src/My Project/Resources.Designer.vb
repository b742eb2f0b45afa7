Namespace My.Resources
    ''' <summary>
    ''' The program's resources: the default page from Resources.resx; the pictures and icons are
    ''' blank placeholders embedded beside it.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Function Picture() As Bitmap
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("blank.png"))
        End Function

        Private Function Symbol() As Icon
            Return New Icon(GetType(Resources).Assembly.GetManifestResourceStream("blank.ico"))
        End Function

        Friend ReadOnly Property def() As String
            Get
                Return ResourceManager.GetString("def")
            End Get
        End Property
        Friend ReadOnly Property dui0() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property dui1() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property kuaijiejian() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property thisBackgroundImage() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_min_normal() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_min_highlight() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_min_down() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_close_normal() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_close_highlight() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_close_down() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_max_normal() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_max_highlight() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property btn_max_down() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property icon_bc() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property icon_emf() As Bitmap
            Get
                Return Picture()
            End Get
        End Property
        Friend ReadOnly Property ico_bc() As Icon
            Get
                Return Symbol()
            End Get
        End Property
        Friend ReadOnly Property ico_emf() As Icon
            Get
                Return Symbol()
            End Get
        End Property
    End Module
End Namespace
