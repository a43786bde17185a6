Namespace My.Resources

    ''' <summary>
    ''' The program's images. The art is missing: IxsaTix and B100 are blank placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PersonalSignatureRecognition.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property IxsaTix() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IxsaTix"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property B100() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("B100"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
