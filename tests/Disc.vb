''' <summary>
''' A synthetic CD image as the program reads it: a sparse file of raw 2352-byte sectors whose 2048
''' user bytes start at byte 24, with the file table (1144 entries of Int32 sector, Int32 size) at
''' sector 23. File i lies at sector 1000 + 64 * i and holds one zero sector until Put gives it data.
''' </summary>
Public Class Disc
    Public Const Length As Long = 700000000
    Public ReadOnly Path As String
    Public ReadOnly Sectors(1143) As Integer
    Public ReadOnly Sizes(1143) As Integer

    Public Sub New(path As String)
        Me.Path = path
        Using fs As New FileStream(path, FileMode.Create)
            fs.SetLength(Length)
        End Using
        For i = 0 To 1143
            Sectors(i) = 1000 + 64 * i
            Sizes(i) = 2048
        Next
        WriteTable()
    End Sub

    ''' <summary>Writes data as CD file index (at its sector, or at the one given) and updates the table.</summary>
    Public Sub Put(index As Integer, data As Byte(), Optional sector As Integer = -1)
        If sector >= 0 Then Sectors(index) = sector
        Sizes(index) = data.Length
        Write(Path, Sectors(index), data)
        WriteTable()
    End Sub

    Public Sub WriteTable()
        Dim table As New List(Of Byte)
        For i = 0 To 1143
            table.AddRange(BitConverter.GetBytes(Sectors(i)))
            table.AddRange(BitConverter.GetBytes(Sizes(i)))
        Next
        Write(Path, 23, table.ToArray)
    End Sub

    Public Shared Sub Write(path As String, sector As Integer, data As Byte())
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Write)
            For s = 0 To (data.Length - 1) \ 2048
                fs.Position = CLng(sector + s) * 2352 + 24
                fs.Write(data, s * 2048, Math.Min(2048, data.Length - s * 2048))
            Next
        End Using
    End Sub

    Public Shared Function Read(path As String, sector As Integer, size As Integer) As Byte()
        Dim data(size - 1) As Byte
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
            For s = 0 To (size - 1) \ 2048
                fs.Position = CLng(sector + s) * 2352 + 24
                fs.Read(data, s * 2048, Math.Min(2048, size - s * 2048))
            Next
        End Using
        Return data
    End Function

    ''' <summary>The file table as the image holds it now: (sector, size) of each file.</summary>
    Public Shared Function Table(path As String) As Tuple(Of Integer, Integer)()
        Dim t = Read(path, 23, 9152)
        Return Enumerable.Range(0, 1144).Select(Function(i) Tuple.Create(BitConverter.ToInt32(t, i * 8), BitConverter.ToInt32(t, i * 8 + 4))).ToArray
    End Function

    Public Function ReadFile(index As Integer) As Byte()
        Dim entry = Table(Path)(index)
        Return Read(Path, entry.Item1, entry.Item2)
    End Function
End Class

''' <summary>Builds the game's packs: entries with their headers, 4-byte aligned, on sectors.</summary>
Public Module Packs
    ''' <summary>Put between entries: the next entry starts a new 2048-byte sector.</summary>
    Public ReadOnly NextSector As Byte() = {}

    ''' <summary>A data entry: type, compression, ID, size and (when compressed) unpacked size, then body.</summary>
    Public Function Entry(type As Byte, compr As Byte, id As Short, body As Byte(), Optional unpacked As Integer = 0) As Byte()
        Dim e As New List(Of Byte) From {type, compr}
        e.AddRange(BitConverter.GetBytes(id))
        Dim headerSize = If(compr = 0, 8, 12)
        e.AddRange(BitConverter.GetBytes(headerSize + body.Length))
        If compr <> 0 Then e.AddRange(BitConverter.GetBytes(unpacked))
        e.AddRange(body)
        Return e.ToArray
    End Function

    ''' <summary>An image entry (type 2): the header holds x, y, w (in 16-bit units) and h.</summary>
    Public Function Image(compr As Byte, id As Short, x As Short, y As Short, w As Short, h As Short, body As Byte()) As Byte()
        Dim e As New List(Of Byte) From {2, compr}
        e.AddRange(BitConverter.GetBytes(id))
        e.AddRange(BitConverter.GetBytes(16 + body.Length))
        For Each v In {x, y, w, h}
            e.AddRange(BitConverter.GetBytes(v))
        Next
        e.AddRange(body)
        Return e.ToArray
    End Function

    Public Function Pack(ParamArray entries As Byte()()) As Byte()
        Dim p As New List(Of Byte)
        For Each e In entries
            If e Is NextSector Then
                PadTo(p, 2048)
            Else
                p.AddRange(e)
                PadTo(p, 4)
            End If
        Next
        PadTo(p, 2048)
        Return p.ToArray
    End Function

    Private Sub PadTo(p As List(Of Byte), n As Integer)
        While p.Count Mod n <> 0
            p.Add(0)
        End While
    End Sub

    ''' <summary>Colours as the game stores them: 15-bit, red in the low bits.</summary>
    Public Function Clut(ParamArray colors As Color()) As Byte()
        Return colors.SelectMany(Function(c) BitConverter.GetBytes(CShort((CInt(c.R) >> 3) Or ((CInt(c.G) >> 3) << 5) Or ((CInt(c.B) >> 3) << 10)))).ToArray
    End Function
End Module
