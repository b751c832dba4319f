Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LicenseServerService.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PC_Off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PC_Off"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PC_On() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PC_On"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
