''' <summary>Writes 8-bit palette PNGs as image editors do, each row with the filter given.</summary>
Public Module Png
    Public Function Indexed(width As Integer, palette As Color(), pixels As Byte(), ParamArray filters() As Byte) As Byte()
        ' Pixels past the last full row are dropped by the integer division, and a width of 0
        ' throws.
        Dim height = pixels.Length \ width
        Dim raw As New List(Of Byte)
        For y = 0 To height - 1
            ' Filters repeat over the rows: with filters 1, 2, row 0 uses 1, row 1 uses 2 and row
            ' 2 uses 1 again; an empty list throws on Mod 0.
            Dim f = filters(y Mod filters.Length)
            raw.Add(f)
            For x = 0 To width - 1
                ' Neighbours outside the image count as 0, as the PNG filters define them for the
                ' first row and column.
                Dim left = If(x > 0, CInt(pixels(y * width + x - 1)), 0)
                Dim up = If(y > 0, CInt(pixels((y - 1) * width + x)), 0)
                Dim upLeft = If(x > 0 AndAlso y > 0, CInt(pixels((y - 1) * width + x - 1)), 0)
                Dim predictor = 0
                Select Case f
                    Case 1 : predictor = left
                    Case 2 : predictor = up
                    Case 3 : predictor = (left + up) \ 2
                    Case 4 : predictor = Paeth(left, up, upLeft)
                End Select
                ' The residual wraps to a byte: pixel 5 with predictor 10 gives (5 - 10 + 256) Mod
                ' 256 = 251.
                raw.Add(CByte((pixels(y * width + x) - predictor + 256) Mod 256))
            Next
        Next
        Dim header As New List(Of Byte)
        ' PNG stores integers big-endian; reversing BitConverter's bytes gives that on a
        ' little-endian machine.
        header.AddRange(BitConverter.GetBytes(width).Reverse)
        header.AddRange(BitConverter.GetBytes(height).Reverse)
        ' Bit depth 8 and colour type 3 (palette), then the default compression and filter methods
        ' and no interlace.
        header.AddRange({8, 3, 0, 0, 0})
        Dim file As New List(Of Byte) From {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}
        Chunk(file, "IHDR", header.ToArray)
        Chunk(file, "PLTE", palette.SelectMany(Function(c) {c.R, c.G, c.B}).ToArray)
        Chunk(file, "IDAT", Ionic.Zlib.ZlibStream.CompressBuffer(raw.ToArray))
        Chunk(file, "IEND", {})
        Return file.ToArray
    End Function

    ''' <summary>
    ''' Ties go to a, then to b: a=10, b=20, c=15 gives p=15, pa=5, pb=5, pc=0, so c is returned.
    ''' </summary>
    Private Function Paeth(a As Integer, b As Integer, c As Integer) As Integer
        Dim p = a + b - c
        Dim pa = Math.Abs(p - a), pb = Math.Abs(p - b), pc = Math.Abs(p - c)
        If pa <= pb AndAlso pa <= pc Then Return a
        If pb <= pc Then Return b
        Return c
    End Function

    Private Sub Chunk(file As List(Of Byte), type As String, data As Byte())
        ' The length counts the data only, while the CRC covers the type and the data together.
        file.AddRange(BitConverter.GetBytes(data.Length).Reverse)
        Dim body = Text.Encoding.ASCII.GetBytes(type).Concat(data).ToArray
        Dim crc As New Ionic.Crc.CRC32
        crc.SlurpBlock(body, 0, body.Length)
        file.AddRange(body)
        file.AddRange(BitConverter.GetBytes(crc.Crc32Result).Reverse)
    End Sub
End Module
