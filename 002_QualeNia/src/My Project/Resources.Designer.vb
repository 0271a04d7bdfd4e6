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
                    resourceMan = New Global.System.Resources.ResourceManager("QualeNia.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property DOWN() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DOWN", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UP() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UP", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property column_resize() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("column_resize", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minus", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plus() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("plus", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("relation", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property times() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("times", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property trash() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("trash", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_file() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_file", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DatabaseSyncLog() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DatabaseSyncLog", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property NewTableSQL() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewTableSQL", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property add_table() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add_table", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property align_to_grid() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("align_to_grid", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property auto_space() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("auto_space", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property center_model() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("center_model", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copy", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cut() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cut", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_reverse() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database_reverse", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_settings() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database_settings", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_sync() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("database_sync", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property duplicate() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("duplicate", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_ddl() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_ddl", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_html() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_html", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_image() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_image", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property invert_select() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("invert_select", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lupa() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lupa", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property organize_model() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("organize_model", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paste() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("paste", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property redo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("redo", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property select_all() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("select_all", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property show_grid() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("show_grid", Culture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("undo", Culture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
