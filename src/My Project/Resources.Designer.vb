Namespace My.Resources

    'Strongly-typed resources of "My Project/Resources.resx", as the resource designer writes them.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Dock.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property tick_16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tick_16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property computer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("computer"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shell32_164() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shell32_164"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property update() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("update"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property left() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property imageres_03() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imageres_03"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shell321() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shell321"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property telvatra_zenlarel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("telvatra_zenlarel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAR() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BAR"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drive_removable_media() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drive_removable_media"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drive_harddisk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drive_harddisk"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property network_wired() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("network_wired"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drive_cdrom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drive_cdrom"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property drive() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("drive"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Icon_54() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon_54"), System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
