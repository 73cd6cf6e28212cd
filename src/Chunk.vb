Public Class pngImage
    Public MagicWord = New Integer() {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}
    Public Width As Integer
    Public Height As Integer
    Public bit As Byte
    Public colors As Integer '1 color - 3 bytes
    Public Palette = New List(Of Byte)
    Public Transp = New List(Of Byte)
    Public imageDATA = New List(Of Byte)
    Public Chunks As New List(Of Chunk) 'все чанки
    Public IMG As Bitmap


    Sub InitBitMap(ByVal path As String)
        ' Read through a copy in memory, so the file is not kept open.
        IMG = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(path)))
    End Sub

    Public Function makeBigTexturePng(ByRef cluts As List(Of List(Of Byte)), ByRef pics As List(Of List(Of Byte)))
        Dim texWidth = 64 * pics.Count
        Dim texHeight = 256
        Dim tmpChunk As New Chunk With {.Type = "IHDR", .Size = 13}
        ' PNG stores integers big-endian; on a little-endian machine the BitConverter bytes are
        ' reversed.
        tmpChunk.Data.AddRange(BitConverter.GetBytes(texWidth).Reverse())
        tmpChunk.Data.AddRange(BitConverter.GetBytes(texHeight).Reverse())
        tmpChunk.Data.Add(8)
        tmpChunk.Data.Add(2) 'only type2 TrueColor withOUT Alpha
        tmpChunk.Data.Add(0)
        tmpChunk.Data.Add(0)
        tmpChunk.Data.Add(0)
        Chunks.Add(tmpChunk)
        'функции моего приложения снижают цветовую глубину до 5 бит на канал
        ' For truecolour tRNS names one colour, 2 bytes a channel: black (0, 0, 0) is transparent.
        tmpChunk = New Chunk With {.Type = "tRNS"}
        tmpChunk.Data.AddRange(New Byte() {0, 0, 0, 0, 0, 0})
        Chunks.Add(tmpChunk)
        tmpChunk = New Chunk With {.Type = "IDAT"}
        Dim imgData = New List(Of Byte)
        ' The sheet has 256 rows, each a filter byte 0 then 64 pixels per picture; 3 pictures give
        ' rows of 1 + 192 * 3 = 577 bytes.
        For i = 0 To 255
            imgData.Add(0)
            For cn = 0 To pics.Count - 1
                For j = 0 To 63
                    ' +8 skips each picture's header. The byte found there is an index into that
                    ' picture's own colour table.
                    Dim ind = i * 64 + j + 8
                    Dim toADD = GetColFrom1555List(cluts(cn), pics(cn)(ind))
                    imgData.AddRange(New Byte() {toADD(0), toADD(1), toADD(2)})
                Next
            Next
        Next
        'если олдовая идбар проверяет адлер32 то добавляем ещё 4 байта - циферки адлера (продключит zLib)
        Dim compressedImgData As Byte() = Ionic.Zlib.ZlibStream.CompressBuffer(imgData.ToArray)

        tmpChunk.Data = compressedImgData.ToList
        Chunks.Add(tmpChunk)
        tmpChunk = New Chunk With {.Type = "IEND", .Size = 0}
        Chunks.Add(tmpChunk)

        Return GenerateFile()
        'Ok, then IMAGEDATA
        'we need to load all cluts into object
        'for each "pixel" we take full 16bit pixel and send it to converter that returns 5-bit per channel color
        'and puts it into buffer (not compressed)
        'and after that, we puts this compressed buffer into IDAT
    End Function
    Function GetColFrom1555List(ByRef bytes As List(Of Byte), ind As Integer)
        ' Each colour takes 2 bytes after an 8-byte header, so index 5 reads bytes 18 and 19.
        ind = ind * 2 + 8 'индекс ОЗУ, указывающий на значение передаваемого цвета
        Dim retCol = New Integer(2) {}
        ' An index past the table gives black, (0, 0, 0).
        If ind > bytes.Count - 1 Then Return retCol
        Dim cRaw As Integer = bytes(ind) + CInt(bytes(ind + 1)) * 256
        ' Each 5-bit field is multiplied by 8, so 31 becomes 248 and white comes out as (248, 248,
        ' 248). Bit 15 takes no part in the colour.
        Dim b As Integer = ((cRaw And &H7C00) >> 10) * 8
        Dim g As Integer = ((cRaw And &H3E0) >> 5) * 8
        Dim r As Integer = ((cRaw And &H1F) >> 0) * 8
        Return {r, g, b}
    End Function
    Public Function NewPng(ByRef pic As rleFile, ByRef clut As rleFile)
        'передаем распакованные данные изображения и объект класса rleFile с CLUT
        'через функции манипуляции и добавления чанков создаем новый файл
        If form1.CurrentImgMode = 16 Then
            Width = pic.w
        Else
            ' In 16-bit mode one pixel uses 2 bytes, so pic.w counts 16-bit units. That unit holds
            ' four 4-bit or two 8-bit indices; for example, pic.w 32 gives 128 pixels at 4 bits.
            If clut.w = 16 Or form1.Force4bit.Checked Then
                Width = pic.w * 4
            ElseIf clut.w = 256 Then
                Width = pic.w * 2
            Else
                Width = pic.w
            End If
        End If

        Height = pic.h
        GeneratePngChunks(pic, clut)

        Return GenerateFile()
    End Function

    Public Sub GeneratePngChunks(ByRef pic As rleFile, ByRef clut As rleFile)
        Dim tmpChunk = New Chunk With {.Type = "IHDR", .Size = 13}
        tmpChunk.Data.AddRange(BitConverter.GetBytes(Width).Reverse())
        tmpChunk.Data.AddRange(BitConverter.GetBytes(Height).Reverse())
        If form1.CurrentImgMode = 16 Then
            tmpChunk.Data.Add(8)
            tmpChunk.Data.Add(2)
        Else
            tmpChunk.Data.Add(8)
            tmpChunk.Data.Add(3)
        End If
        tmpChunk.Data.Add(0)
        tmpChunk.Data.Add(0)
        tmpChunk.Data.Add(0)
        ' In 16-bit mode IHDR is added by the Chunks.Add after this block. In palette mode that
        ' call adds tRNS instead, where a single 0 makes palette entry 0 fully transparent.
        If Not form1.CurrentImgMode = 16 Then
            Chunks.Add(tmpChunk)
            tmpChunk = New Chunk With {.Type = "PLTE"}
            tmpChunk.Data.AddRange(MakeCLUTList(clut))
            Chunks.Add(tmpChunk)
            tmpChunk = New Chunk With {.Type = "tRNS"}
            If form1.alpha0.Checked Then tmpChunk.Data.Add(0)
        End If
        Chunks.Add(tmpChunk)
        tmpChunk = New Chunk With {.Type = "IDAT"}
        Dim tool = New rleTools
        Dim toZip As Byte()
        If pic.Compr > 0 Then
            toZip = tool.Unrle2(pic.Bytes).ToArray
        Else
            Dim rawBytes = pic.Bytes.ToList
            ' Uncompressed pixel data carries a 16-byte header that is dropped.
            rawBytes.RemoveRange(0, 16)
            toZip = rawBytes.ToArray
        End If
        Dim imgData = New List(Of Byte)

        If Not form1.Force4bit.Checked AndAlso form1.CurrentImgMode = 16 Then
            Dim pixels = toZip.ToArray
            Dim ch = 0
            Dim c = 0
            imgData.Add(0)
            Do
                ' Every row of Width pixels starts with filter byte 0 (None).
                If c = Width Then
                    c = 0
                    imgData.Add(0)
                End If
                Dim cc = GetColFrom1555(pixels, ch)
                imgData.AddRange(New Byte() {cc(0), cc(1), cc(2)})
                ch += 2
                c += 1
                ' Stops once every 2-byte pixel is read; an odd trailing byte yields black.
                If ch >= toZip.Count Then Exit Do
            Loop
        Else
            Select Case If(form1.Force4bit.Checked, 16, clut.w)
                Case 16
                    For j = 0 To Height - 1
                        imgData.Add(0)
                        ' Each source byte gives two pixels, low nibble first, and each is written
                        ' as a whole byte to match bit depth 8 in IHDR.
                        For i = 0 To Width / 2 - 1
                            Dim v = toZip(j * Width / 2 + i)
                            Dim a = v And &HF
                            Dim b = (v And &HF0) >> 4
                            imgData.Add(a)
                            imgData.Add(b)
                        Next
                    Next
                Case 256
                    For j = 0 To Height - 1
                        imgData.Add(0)
                        For i = 0 To Width - 1
                            Dim v = toZip(j * Width + i)
                            imgData.Add(v)
                        Next
                    Next

            End Select
        End If
        Dim compressedImgData As Byte() = Ionic.Zlib.ZlibStream.CompressBuffer(imgData.ToArray)

        tmpChunk.Data = compressedImgData.ToList
        Chunks.Add(tmpChunk)
        tmpChunk = New Chunk With {.Type = "IEND", .Size = 0}
        Chunks.Add(tmpChunk)
    End Sub
    Public Function GenerateFile()
        Dim f = New List(Of Byte)
        For Each i As Byte In MagicWord
            f.Add(i)
        Next
        For Each chunk In Chunks
            'and clculate shecksum
            Dim tmpDat = New List(Of Byte)
            ' Size is always recomputed from Data, so the Size given at creation is overwritten.
            chunk.Size = chunk.Data.Count
            'So, at once, includes Clunk_Type and Chunk_data
            'OnlyForSummDAta THERE IS\ARE NO SIZE
            f.AddRange(BitConverter.GetBytes(chunk.Size).Reverse)
            For i = 0 To 3
                tmpDat.Add(Asc(chunk.Type(i)))
            Next
            tmpDat.AddRange(chunk.Data)
            ' The CRC covers the type and data but not the length, as PNG requires.
            Dim crc As New Ionic.Crc.CRC32
            crc.SlurpBlock(tmpDat.ToArray(), 0, tmpDat.Count)
            f.AddRange(tmpDat)
            f.AddRange(BitConverter.GetBytes(crc.Crc32Result).Reverse)
        Next
        Return f
    End Function
    Public Function MakeCLUTList(ByRef nx As rleFile)
        Dim ret = New List(Of Byte)
        Dim tool = New rleTools
        Dim onlyCLUTdata() As Byte
        'порезаное распаковывание
        Select Case nx.Compr
            Case 0 : onlyCLUTdata = tool.UnrleNocompr(nx.Bytes).ToArray
            Case 1 : onlyCLUTdata = tool.Unrle2(nx.Bytes).ToArray
            Case Else : onlyCLUTdata = tool.Unrle(nx.Bytes).ToArray
        End Select

        If nx.w = 16 Or form1.Force4bit.Checked Then
            For i = 0 To 15
                ' CLUTid picks one 16-colour bank of 32 bytes; for example, CLUTid 2 reads bytes
                ' 64 to 95.
                Dim vl As Integer() = GetColFrom1555(onlyCLUTdata, form1.CLUTid.Value * 32 + i * 2)
                ret.Add(vl(0))
                ret.Add(vl(1))
                ret.Add(vl(2))
            Next
            Return ret
        ElseIf nx.w = 256 Then
            For i = 0 To 255
                Dim vl As Integer() = GetColFrom1555(onlyCLUTdata, i * 2)
                ret.Add(vl(0))
                ret.Add(vl(1))
                ret.Add(vl(2))
            Next
        End If
        Return ret
    End Function
    Function GetColFrom1555(ByRef bytes() As Byte, ind As Integer)
        ' Two bytes are needed at ind; otherwise black is returned.
        If ind > UBound(bytes) - 1 Then Return New Integer() {0, 0, 0}
        Dim cRaw As Int16 = BitConverter.ToInt16(bytes, ind)
        Dim b = ((cRaw And &H7C00) >> 10) * 8
        Dim g = ((cRaw And &H3E0) >> 5) * 8
        Dim r = ((cRaw And &H1F) >> 0) * 8
        Return {r, g, b}
    End Function

    Function Convert888To1555(ByRef col As Color)
        Dim b1 As Byte = col.R
        Dim b2 As Byte = col.G
        Dim b3 As Byte = col.B
        ' Keeps the top 5 bits of each channel: red in bits 0-4, green in 5-9, blue in 10-14, the
        ' layout GetColFrom1555 reads. Bit 15 stays 0. For example, (255, 0, 0) gives &H1F.
        Dim short5 As Integer = ((b3 And &HF8) << 7) Or ((b2 And &HF8) << 2) Or ((b1 And &HF8) >> 3)
        Return short5
    End Function


    Public Function ParsePNGgetData(ByRef src As List(Of Byte), ByRef rle As rleFile)
        Dim retDat = New List(Of Byte)
        If Not src(0) = 137 Or Not src(1) = 80 Or Not src(2) = 78 Then
            MsgBox("Это не PNG!!!", MsgBoxStyle.Critical)
            Return retDat
        End If
        'обрабатываем по чанкам: В начале 4 байта - длина чанка, далее его имя,
        'далее данные чанка, а после контрольная сумма для проверки целостности файла
        'создадим объект класса чанк
        Dim reader = 8
        Do
            GenerateChunk(src, reader)
        Loop While reader < src.Count
        'ClassCHUNK.DATA and ClassCHUNK.TYPE = имеют значения в виде байтов сырья, массива
        'Читаем заголовок
        Dim tmpDat As List(Of Byte) = GetChunk("IHDR").Data
        Width = Read32bitNumBE(tmpDat, 0)
        Height = Read32bitNumBE(tmpDat, 4)
        If form1.imp4bit.Checked Then
            bit = 4
        ElseIf form1.Imp8bit.Checked Then
            bit = 8
        Else
            bit = 16
        End If
        Dim imgData = New List(Of Byte)
        Dim idat = GetChunks("IDAT")
        Dim tmpIDAT = New List(Of Byte)
        ' The zlib stream may span several IDAT chunks, so their data is joined before it is
        ' inflated.
        For Each idatChunk In idat
            tmpIDAT.AddRange(idatChunk.Data)
        Next
        Dim tmpUnzip As Byte() = Ionic.Zlib.ZlibStream.UncompressBuffer(tmpIDAT.ToArray)
        imgData.AddRange(tmpUnzip.ToList)
        Dim X = 0
        Dim Y = 0

        ' Starting at 1 skips the first row's filter byte.
        Dim i = 1
        If bit = 4 Or bit = 8 Then UnfilterNew(imgData, Width, Height)
        Do
            Select Case bit
                Case 4
                    Dim b1 = imgData(i)
                    Dim b2 = imgData(i + 1)
                    i += 1
                    ' Packs two one-byte indices into one byte, first pixel in the low nibble.
                    ' This mirrors the 4-bit export in GeneratePngChunks.
                    Dim p1 = ((b2 And &HF) << 4) Or (b1 And &HF)
                    retDat.Add(p1)
                    Y += 2
                Case 8
                    If X = Height Then Exit Do
                    retDat.Add(imgData(i))
                    Y += 1
                Case 16
                    ' Y is the column and X the row here. 16-bit import reads pixels from IMG, so
                    ' InitBitMap must run first.
                    Dim p24bit As Color = IMG.GetPixel(Y, X)
                    Dim short5 As Integer = Convert888To1555(p24bit)
                    retDat.AddRange({BitConverter.GetBytes(short5)(0), BitConverter.GetBytes(short5)(1)})
                    Y += 1
            End Select
            ' At the end of a row, the extra i += 1 steps over the next row's filter byte.
            If Y >= Width Then 'So, we have go to the next X-line
                If i >= imgData.Count - 1 Then Exit Do
                'after going to next X, clear the current Y and go ahead X+=1 i = next filter byte
                Y = 0
                X += 1
                i += 1
            End If
            If X >= Height Then Exit Do
            i += 1
        Loop
        Return retDat
        'filterng algorithms
        'NONE (0): Filt(x) = Orig(x)
        'SUB (1): Filt(x) = Orig(x) - Orig(a)
        'UP (2): Filt(x) = Orig(x) - Orig(b)
        'AVERAGE (3): Filt(x) = Orig(x) - floor((Orig(a) + Orig(b)) / 2)
        'PAETH (4): Filt(x) = Orig(x) - PaethPredictor(Orig(a), Orig(b), Orig(c))
        'with
        'Orig(x) = Unfiltered 'current' byte
        'Orig(a) = 'left byte' - 'a is the byte corresponding to x in the pixel immediately before the pixel containing x (or the byte immediately before x, when the bit depth is less than 8)'
        'Orig(b) = 'up byte' - 'b is the byte corresponding to x in the previous scanline'
        'Orig(c) = 'up left byte' - 'c is the byte corresponding to a in the previous scanline'
        'Filt(x) = Filtered byte
    End Function
    ''' <summary>
    ''' Undoes row filters in place, one byte per pixel, so "left" is simply the previous byte. Each
    ''' row is a filter byte followed by Width bytes.
    ''' </summary>
    Public Sub UnfilterNew(ByRef imgData As List(Of Byte), Width As Integer, Height As Integer)
        Dim Y As Integer = 0
        Dim x As Integer = 0
        Dim ft As Integer = imgData(0) 'filtertype
        Dim i = 0
        Debug.WriteLine("Y=" + Y.ToString + "FLT=" + ft.ToString)
        i += 1
        While (True)
            Select Case ft
                Case 0 'no filter
                Case 1
                    ' x starts at 1 because the first byte has no left neighbour and stays
                    ' unchanged.
                    For x = 1 To Width - 1
                        'we make next value = current + previous
                        Dim cur As Integer = imgData(i + x)
                        Dim prev As Integer = imgData(i + x - 1)
                        imgData(i + x) = (cur + prev) And 255
                    Next
                Case 2
                    For x = 0 To Width - 1
                        'we make next value = current + value over previous line
                        Dim cur As Integer = imgData(i + x)
                        ' The first row has no row above it: its up bytes are zeros.
                        Dim prevYline As Integer = If(Y = 0, 0, imgData(i + x - Width - 1))
                        imgData(i + x) = (cur + prevYline) And 255
                    Next
                Case 3
                    Dim cur As Integer = imgData(i)
                    Dim prevYline As Integer = If(Y = 0, 0, imgData(i - Width - 1))
                    ' The first byte has no left neighbour, so only half of the up byte is added.
                    imgData(i) = (cur + prevYline \ 2) And 255
                    For x = 1 To Width - 1
                        cur = imgData(i + x)
                        prevYline = If(Y = 0, 0, imgData(i + x - Width - 1))
                        Dim prev As Integer = imgData(i + x - 1)
                        imgData(i + x) = (cur + Math.Floor((prevYline + prev) / 2)) And 255
                    Next
                Case 4
                    'paeth filtering
                    Dim a As Integer  'a  =  left byte - 'a is the byte corresponding to x in the pixel immediately before the pixel containing x (or the byte immediately before x, when the bit depth is less than 8)'
                    Dim b As Integer  'b  =  up byte - 'b is the byte corresponding to x in the previous scanline'
                    Dim c As Integer  'c  =  up left byte - 'c is the byte corresponding to a in the previous scanline'
                    Dim j As Integer = i + Width
                    x = 0
                    ' The first byte of a Paeth row has no left or up-left neighbour, so its
                    ' predictor is just the up byte b, which sits Width + 1 back because each row
                    ' is 1 filter byte plus Width bytes.
                    b = If(Y = 0, 0, imgData(i - Width - 1))
                    a = imgData(i) + b
                    imgData(i) = a And 255
                    i += 1
                    While (i < j)
                        Dim p As Integer
                        x += 1
                        a = a And 255
                        ' In this loop b holds the up-left byte and c the up byte, so pa, pb and
                        ' pc are the Paeth distances for left, up and up-left; the strict < keeps
                        ' the tie order left, then up, then up-left.
                        c = If(Y = 0, 0, imgData(i - Width - 1))
                        p = c - b
                        Dim pa, pb, pc As Integer
                        pc = a - b
                        pa = Math.Abs(p)
                        pb = Math.Abs(pc)
                        pc = Math.Abs(p + pc)
                        If pb < pa Then
                            pa = pb
                            a = c
                        End If
                        If pc < pa Then
                            a = b
                        End If
                        b = c
                        a = a + imgData(i)
                        imgData(i) = a And 255
                        i += 1
                    End While
            End Select
            ' The Paeth branch already moved i past the row, so only the other filter types step
            ' over it here.
            If ft <> 4 Then i = i + Width
            Y += 1
            If i >= (imgData.Count - 1) Or Y = Height Then Exit While
            ft = imgData(i)
            i += 1
            Debug.WriteLine("Y=" + Y.ToString + "FLT=" + ft.ToString)
        End While
    End Sub

    ''' <summary>
    ''' Chunk layout: a 4-byte big-endian length, a 4-byte type, the data, then a 4-byte CRC, which
    ''' is skipped without a check. reader is left at the next chunk.
    ''' </summary>
    Public Sub GenerateChunk(ByRef src As List(Of Byte), ByRef reader As Integer)
        Dim tempChunk = New Chunk
        tempChunk.Size = Read32bitNumBE(src, reader)
        reader += 4
        'найдем тип чанка - имя
        For i As Integer = 0 To 3
            tempChunk.Type += Chr(src(i + reader))
        Next
        reader += 4
        For i As Integer = 0 To tempChunk.Size - 1
            tempChunk.Data.Add(src(i + reader))
        Next
        reader += tempChunk.Size
        reader += 4
        Chunks.Add(tempChunk)
    End Sub

    ''' <summary>
    ''' Returns the first chunk of that type, or Nothing.
    ''' </summary>
    Function GetChunk(ByVal Tp As String)
        For Each x In Chunks
            If x.Type = Tp Then Return x
        Next
        Return Nothing
    End Function
    Function GetChunks(ByVal Tp As String)
        Dim ret = New List(Of Chunk)
        ret = Chunks.FindAll(Function(x) x.Type = Tp)
        Return ret
    End Function
    Function Read32bitNumBE(ByRef f As List(Of Byte), ByVal bytenum As Integer)
        ' Big-endian read; for example, 00 00 01 00 gives 256.
        Return f(bytenum + 3) + f(bytenum + 2) * 256 + f(bytenum + 1) * 65536 + f(bytenum) * 16777216
    End Function
End Class

Public Class Chunk
    Public Size As Integer
    Public Type As String
    Public Data = New List(Of Byte)
End Class
