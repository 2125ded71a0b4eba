Namespace My.Resources

    'Strongly typed access to the images of My Project/Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RateEditor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ActualSizeHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ActualSizeHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DeleteHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DeleteHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditCodeHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EditCodeHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FillDownHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FillDownHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FillUpHS() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FillUpHS"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
