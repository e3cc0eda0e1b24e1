Namespace My.Resources

    '''<summary>
    '''  The icons and images of Resources.resx, by name.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CyriVio.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AddFolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddFolder"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_check_ns_32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("database_check_ns_32x32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property database_remove_ns_32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("database_remove_ns_32x32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property database_sync_ns_32x32() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("database_sync_ns_32x32"), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
