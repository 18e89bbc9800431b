Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the images in Resources.resx.
    '''</summary>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Emulator_Keyboard_App.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property RomMenu() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RomMenu"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sinclair1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Sinclair1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TapeMenu1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TapeMenu1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZXconnected() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZXconnected"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ZXDisconnected() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ZXDisconnected"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
