'------------------------------------------------------------------------------
' Strongly typed resource module for My Project/Resources.resx (blank placeholder images).
'------------------------------------------------------------------------------
Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCode(),
     Global.System.Runtime.CompilerServices.CompilerGenerated(),
     Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("TalbeFen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property msg_danger() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("msg_danger", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property msg_exclamation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("msg_exclamation", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property msg_info() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("msg_info", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property msg_question() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("msg_question", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property msg_success() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("msg_success", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property show_grid() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("show_grid", Culture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
