Namespace My.Resources
    ''' <summary>The images that the forms name (My Project/Resources.resx): blank placeholders.</summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ElreVan.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property if_Find_132785() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("if_Find_132785"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_undo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_undo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property plus_16px() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("plus_16px"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cancel_16px() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cancel_16px"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property building_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("building_add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_suit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user_suit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property report() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("report"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property package() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("package"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_reembolso() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_reembolso"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lorry() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lorry"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icons8_chile_48() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icons8_chile_48"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property box() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("box"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow_switch() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_switch"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Reembolso() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Reembolso"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lista_Reembolso() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lista_Reembolso"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
