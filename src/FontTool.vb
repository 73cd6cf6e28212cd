' Converts a font between a packed form of 18 bytes per 12x12 glyph and a 16x16 form of 32 bytes
' per glyph, previews text with the 16x16 glyphs, and reads or moves files inside a raw CD image
' through a table of sector and size pairs. convertTo16 writes Export/WatchMyFont.bin.bak, which
' DrawChars loads, and ConvertTo12 reverses that packing from WatchMyFont.bin. In ISOTools,
' makeFileList and ReallocateDown read through getCDfile and write through saveCDfile and
' UpdateFileListTable. All paths, the sector mode and the picture box come from Form1.
Imports System.IO
Imports System.Runtime.InteropServices
Public Class FontTools

    'Work With Font

    Dim drawSurface As Bitmap
    ''' <summary>
    ''' Starting at offset 1152, each 3 source bytes hold two 12-pixel rows and become two 16-bit
    ''' rows with the low 4 bits zero. After 6 groups (24 bytes), eight zero bytes add four blank
    ''' rows, so each 18-byte glyph becomes 32 bytes.
    ''' </summary>
    Public Sub convertTo16()
        Dim byt(), by10, by11, by12, by13 As Byte
        Dim sl As New List(Of Byte)

        Dim m As Integer = 0
        byt = My.Computer.FileSystem.ReadAllBytes(Form1.WorkDir.Text & "/Export/JapFont.bin")
        For i16 As Integer = 1152 To 64918
            ' Bytes are reversed before the nibbles are split; ConvertTo12 packs first and
            ' reverses after, which makes it the exact inverse.
            sl.Add(ReverseBits(byt(i16)))
            by10 = ReverseBits(byt(i16 + 1))
            sl.Add(by10 And &HF0)
            by11 = ReverseBits(byt(i16 + 2))
            by12 = by11 >> 4
            sl.Add(((by10 << 4)) Or (by12))
            by13 = (by11 << 4)
            sl.Add(by13)
            ' Together with the loop's own step this advances 3 bytes per pass.
            i16 += 2
            m += 1
            If m = 6 Then
                m = 0
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
                sl.Add(0)
            End If
        Next
        My.Computer.FileSystem.WriteAllBytes(Form1.WorkDir.Text & "/Export/WatchMyFont.bin.bak", sl.ToArray, False)

    End Sub

    ''' <summary>
    ''' Keeps the first 1152 bytes of JapFont.bin as a header, packs each 32-byte glyph back into 18
    ''' bytes, appends an 8-pixel-wide section and pads the file to 65520 bytes.
    ''' </summary>
    Public Sub ConvertTo12()
        Dim m As Integer
        Dim j As Integer
        Dim byt() As Byte
        Dim sl As New List(Of Byte)


        If Not My.Computer.FileSystem.FileExists(Form1.WorkDir.Text & "/JapFont.bin") Then
            MsgBox(Form1.WorkDir.Text & "/JapFont.bin not found. Check Export path!")
            Exit Sub
        End If


        byt = My.Computer.FileSystem.ReadAllBytes(Form1.WorkDir.Text & "/JapFont.bin")
        ' Truncates to the header; a shorter file is zero-filled up to 1152 bytes.
        ReDim Preserve byt(0 To 1151)

        sl.AddRange(byt.ToList)

        Dim b3, b4, b5 As Byte
        Dim byt4() As Byte = My.Computer.FileSystem.ReadAllBytes(Form1.WorkDir.Text & "/WatchMyFont.bin")

        ' Each pass reads 4 bytes and writes 3. For example, &HFF,&HF0,&HAB,&HC0 packs to
        ' &HFF,&HFA,&HBC, and these reverse to &HFF,&H5F,&H3D.
        For j = 0 To 82571
            sl.Add(ReverseBits(byt4(j)))
            b3 = byt4(j + 1) And &HF0
            b4 = byt4(j + 2) >> 4
            sl.Add(ReverseBits(b3 Or b4))
            b4 = byt4(j + 2) << 4
            b5 = byt4(j + 3) >> 4
            sl.Add(ReverseBits(b4 Or b5))


            j += 3
            m += 1
            If m = 6 Then
                ' After six row pairs this skips the 8 padding bytes, so j lands on the next
                ' 32-byte glyph.
                j += 8
                m = 0

            End If
        Next
        For k As Integer = 1 To 47616 - sl.Count
            sl.Add(0)
        Next

        ' Glyphs 32 to 255 (offsets 1024 to 8191) contribute the first byte of each of their first
        ' 12 rows, which is their left 8 pixels. That gives 12 bytes per glyph and 2688 bytes in
        ' all.
        j = 1024
        Do

            For c2 As Integer = 0 To 11
                sl.Add(ReverseBits(byt4(j)))
                j += 2
            Next
            j += 8
        Loop Until j >= 8192


        For k As Integer = 1 To 65520 - sl.Count
            sl.Add(0)
        Next

        My.Computer.FileSystem.WriteAllBytes(Form1.WorkDir.Text & "/0059_00_0_0_U", sl.ToArray, False)
        MsgBox("OK to /Export/0059_00_0_0_U", vbInformation)

    End Sub
    ''' <summary>
    ''' Swaps adjacent bits, then bit pairs, then nibbles, which mirrors the byte; &amp;HB0
    ''' (10110000) becomes &amp;H0D (00001101).
    ''' </summary>
    Public Function ReverseBits(x As Byte) As Byte
        x = ((x And &HAA) >> 1) Or ((x And &H55) << 1)
        x = ((x And &HCC) >> 2) Or ((x And &H33) << 2)
        x = ((x And &HF0) >> 4) Or ((x And &HF) << 4)
        Return x
    End Function
    ''' <summary>
    ''' Treats byt as little-endian 16-bit glyph indexes and draws them 12 pixels apart from
    ''' (10,10). The caller's list is changed in place.
    ''' </summary>
    Public Sub DrawChars(ByRef byt As List(Of Byte), ByRef df As Bitmap)



        Dim x, y As Integer
        x = 10
        y = 10
        Dim F8 As New List(Of List(Of Byte))
        ' The 16x16 font as convertTo16 writes it.
        Dim byr As List(Of Byte) = My.Computer.FileSystem.ReadAllBytes(Form1.WorkDir.Text & "/Export/WatchMyFont.bin.bak").ToList
        ' Cuts the file into 32-byte glyphs and drops any trailing partial glyph.
        For i As Integer = 0 To byr.Count - 32 Step 32
            Dim ia As New List(Of Byte)
            ia.AddRange(byr.GetRange(i, 32))
            F8.Add(ia)
        Next

        ' Code &H1101 is turned into glyph &H2E; the loop bound leaves the final pair unchanged.
        For i As Integer = 0 To byt.Count - 3 Step 2
            If byt(i) = 1 And byt(i + 1) = 17 Then
                byt(i) = &H2E
                byt(i + 1) = &H0
            End If
        Next

        For c As Integer = 0 To byt.Count - 1 Step 2
            ' Codes above 2600 and code 0 draw nothing but still advance x; the bytes &H34,&H02
            ' give code 564, which draws F8(564).
            If byt(c) + byt(c + 1) * &H100 > 2600 Then GoTo ct

            If byt(c) = &H0 And byt(c + 1) = &H0 Then GoTo ct
            DrawChar(F8(byt(c) + byt(c + 1) * 256), x, y, df)
ct:
            x += 12
            If byt(c) = 1 And byt(c + 1) = 17 Then
                x = 0
                y += 20
            End If
            ' Wraps to x = 10 and moves down 29 pixels once x passes the box width, or on code
            ' &H1103 when the pen is away from the left edge.
            If x > Form1.PictureBox1.Size.Width Or (x > 0 And byt(c) = 3 And byt(c + 1) = 17) Then
                x = 10
                y += 29
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each row is 2 bytes with the left pixel in the top bit. BitArray counts from the lowest bit,
    ''' so reversing each byte makes bit x + 16*y the pixel at (x, y).
    ''' </summary>
    Public Sub DrawChar(ByRef ch As List(Of Byte), ByVal tx As Integer, ByVal ty As Integer, ByRef df As Bitmap)

        Dim bf As New List(Of Byte)
        For Each c As Byte In ch

            bf.Add(ReverseBits(c))
        Next
        Dim sz As Size = Form1.PictureBox1.Size

        Dim bf1 As New BitArray(bf.ToArray)

        For x As Integer = 0 To 15

            For y As Integer = 0 To 15
                ' Clips pixels beyond the picture box size.
                If x + tx >= sz.Width Or y + ty >= sz.Height Then Continue For
                If bf1(x + (16 * y)) Then
                    df.SetPixel(x + tx, y + ty, Color.Black)
                End If

            Next
        Next
        Form1.PictureBox1.Invalidate()

    End Sub



End Class


''' <summary>
''' One table entry: FileID is its index, Sector its start sector, Size its byte length, and Data
''' the bytes once they are read.
''' </summary>
Public Class fileInfo
    Public FileID As Integer
    Public Sector As Integer
    Public Size As Integer
    Public Data As List(Of Byte)

End Class
Public Class rleFile
    Public SectorID As Integer
    Public ID As Integer
    Public Type As Byte
    Public Compr As Byte
    Public w As Short
    Public h As Short
    Public x As Short
    Public y As Short
    Public Size As Integer
    Public UnpackSize As Integer
    Public Mode As Byte
    Public Bytes() As Byte
    Public BytesAfter As Integer
    Public SectorGap As Integer
    Public SectorSize As Integer
End Class
Public Class ISOTools


    ''' <summary>
    ''' By default the image has 2352-byte raw sectors whose 2048 data bytes begin at offset 24. The
    ''' result is rounded up to whole sectors, so FileSize 5000 reads 3 sectors (6144 bytes). With
    ''' Mode2352 checked, FileSize raw bytes are read as they lie, headers included.
    ''' </summary>
    Public Function getCDfile(ByVal ISOname As String, StartSector As Integer, ByVal FileSize As Integer)
        Dim f8 As New List(Of Byte)
        Dim sech As New FileStream(ISOname, FileMode.Open, FileAccess.Read)
        Dim sr As New BinaryReader(sech)
        Dim s As Integer
        If Not Form1.Mode2352.Checked Then
            Dim cSec As Integer = FileSize \ 2048
            If (FileSize Mod 2048) > 0 Then cSec += 1
            For i As Integer = StartSector To cSec + StartSector - 1
                s = i * 2352 + 24
                sr.BaseStream.Position = s
                f8.AddRange(sr.ReadBytes(2048))
            Next
        Else
            sr.BaseStream.Position = StartSector * 2352
            f8.AddRange(sr.ReadBytes(FileSize))
        End If
            sr.Dispose()
            sech.Dispose()
        Return f8
    End Function
    ''' <summary>
    ''' Only the 2048 bytes at offset 24 of each sector are written; the rest of every raw sector
    ''' keeps its old content.
    ''' </summary>
    Public Function saveCDfile(ByVal ISOname As String, StartSector As Integer, ByVal FileSize As Integer, ByRef bytes() As Byte)
        Dim sech As New FileStream(ISOname, FileMode.Open, FileAccess.Write)
        Dim sr As New BinaryWriter(sech)
        Dim s As Integer
        If Not Form1.Mode2352.Checked Then
            Dim cSec As Integer = FileSize \ 2048
            If (FileSize Mod 2048) > 0 Then
                cSec += 1
                ' Zero-extends the caller's array so that the last sector has a full 2048 bytes;
                ' for FileSize 5000 the upper bound becomes 6144.
                ReDim Preserve bytes(0 To FileSize + (((2048 - (FileSize Mod 2048))) + 1) - 1)
            End If
            Dim by As Integer = 0
            For i As Integer = StartSector To cSec + StartSector - 1
                s = i * 2352 + 24
                sr.BaseStream.Position = s
                sr.Write(bytes, by, 2048)
                by += 2048
            Next
        Else
            sr.BaseStream.Position = StartSector * 2352
            sr.Write(bytes, 0, FileSize)
        End If
        sr.Dispose()
        sech.Dispose()
    End Function
    ''' <summary>
    ''' Stores each entry as Sector then Size, 8 bytes in BitConverter's machine byte order, over
    ''' the table at sector 23. There, 1144 entries fill the 9152 bytes across 5 sectors.
    ''' </summary>
    Public Sub UpdateFileListTable(ByVal ISOname As String, ByRef fileInf As List(Of fileInfo))
        Dim bye As New List(Of Byte)
        For Each fi As fileInfo In fileInf
            bye.AddRange(BitConverter.GetBytes(fi.Sector).ToList)
            bye.AddRange(BitConverter.GetBytes(fi.Size).ToList)


        Next

            saveCDfile(ISOname, 23, 9152, bye.ToArray)


    End Sub
    ''' <summary>
    ''' Builds 1144 entries from the 8-byte records, sector first.
    ''' </summary>
    Public Function makeFileList(ByVal ISOname As String)
        Dim F As New List(Of fileInfo)
        Dim byt() As Byte = getCDfile(ISOname, 23, 9152).ToArray
        For i As Integer = 0 To 1143
            F.Add(New fileInfo With {.FileID = i, .Sector = Form1.Read32bitNum(byt, i * 8), .Size = Form1.Read32bitNum(byt, (i * 8) + 4)})
        Next

        Return F
    End Function
    ''' <summary>
    ''' Moves each file from StartFile onward BySectors further into the image and then rewrites the
    ''' whole table. Size stays as it was, even where Data.Count was rounded up to whole sectors.
    ''' </summary>
    Public Sub ReallocateDown(ByVal ISOname As String, ByRef fileInf As List(Of fileInfo), ByVal StartFile As Integer, ByVal BySectors As Integer)
        ' Every file is read before any is written, so a moved file cannot overwrite one still
        ' unread.
        For i As Integer = StartFile To fileInf.Count - 1
            fileInf(i).Data = getCDfile(ISOname, fileInf(i).Sector, fileInf(i).Size)
        Next
        For i As Integer = StartFile To fileInf.Count - 1
            fileInf(i).Sector += BySectors
            saveCDfile(ISOname, fileInf(i).Sector, fileInf(i).Data.Count, fileInf(i).Data.ToArray())
        Next
        UpdateFileListTable(ISOname, fileInf)
    End Sub
End Class
