Namespace My.Resources
    Partial Friend Module Resources

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property z9150() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9150", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9160() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9160", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9170() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9170", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9210() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9210", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9250", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9260() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9260", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9270() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9270", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9280() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9280", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9290() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9290", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9300", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property z9310() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("z9310", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
