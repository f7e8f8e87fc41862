' Typed access to the resources of My Project/Resources.resx.

Namespace My.Resources

    ''' <summary>
    ''' Looks up the project's own resources, such as the image of the file buttons.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("TORTERIO.TORTERIOTools.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' The image of both file buttons of UC_DataBaseSelect (a blank 16x16 placeholder).
        ''' </summary>
        Friend ReadOnly Property DirSelect_16x16x3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DirSelect_16x16x3"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
