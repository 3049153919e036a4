Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The pictures of My Project/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("OctaflowII64.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property pressure() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pressure"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property run32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("run32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
