Namespace My.Resources

    ' Typed access to the project's images (blank placeholders in Resources\).
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("JK_Import_JPK_KR.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property PLUS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PLUS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Kopiuj_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Kopiuj_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Piorun_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Piorun_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pieniadze_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pieniadze_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Uwaga_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Uwaga_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OK_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OK_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DZWONEK_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DZWONEK_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zapisz_do_Optimy_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Zapisz_do_Optimy_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckBox_Checked_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckBox_Checked_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CheckBox_UnChecked_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CheckBox_UnChecked_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STOPY_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("STOPY_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property META_ZIELONA_16x16() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("META_ZIELONA_16x16"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
