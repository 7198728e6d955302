Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private ReadOnly resourceMan As New Global.System.Resources.ResourceManager("ixteRix.Resources", GetType(Resources).Assembly)

        Private Function Bild(name As String) As System.Drawing.Bitmap
            Return CType(resourceMan.GetObject(name), System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property Home_New_28x28() As System.Drawing.Bitmap
            Get
                Return Bild("Home_New_28x28")
            End Get
        End Property

        Friend ReadOnly Property add_key_32x32() As System.Drawing.Bitmap
            Get
                Return Bild("add_key_32x32")
            End Get
        End Property

        Friend ReadOnly Property users() As System.Drawing.Bitmap
            Get
                Return Bild("users")
            End Get
        End Property

        Friend ReadOnly Property user_black_female() As System.Drawing.Bitmap
            Get
                Return Bild("user_black_female")
            End Get
        End Property

        Friend ReadOnly Property user_business() As System.Drawing.Bitmap
            Get
                Return Bild("user_business")
            End Get
        End Property
    End Module
End Namespace
