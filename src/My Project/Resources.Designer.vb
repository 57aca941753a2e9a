Namespace My.Resources
    Friend Module Resources
        Private ReadOnly Menedzer As New Global.System.Resources.ResourceManager("JK_Oznaczenie_FA.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property META_ZIELONA_16x16() As System.Drawing.Bitmap
            Get
                Return CType(Menedzer.GetObject("META_ZIELONA_16x16"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Uwaga_16x16_czerwone() As System.Drawing.Bitmap
            Get
                Return CType(Menedzer.GetObject("Uwaga_16x16_czerwone"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
