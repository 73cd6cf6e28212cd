''' <summary>The game's script resources, as ScriptTools.ParseResource reads them.</summary>
Public Module Scripts
    ''' <summary>
    ''' A header (hz1, CharsPointer = 24, one 72-byte character record, the offsets of the reference
    ''' table, the script table and the text), a text reference (13 00 00 00, place) for each dialog, the
    ''' script table holding the dialogs' text offsets, then the text.
    ''' </summary>
    Public Function Resource(text As Byte(), ParamArray dialogStarts() As Integer) As Byte()
        Dim n = dialogStarts.Length
        Dim refs = 24 + 72, table = refs + 8 * n, start = table + 4 * n
        Dim r As New List(Of Byte)
        For Each v In {7, 24, 1, refs, table, start}
            r.AddRange(BitConverter.GetBytes(v))
        Next
        r.AddRange(Enumerable.Range(0, 72).Select(Function(i) CByte(i)))
        For k = 0 To n - 1
            r.AddRange(BitConverter.GetBytes(&H13))
            r.AddRange(BitConverter.GetBytes(table + 4 * k))
        Next
        For Each s In dialogStarts
            r.AddRange(BitConverter.GetBytes(s))
        Next
        r.AddRange(text)
        Return r.ToArray
    End Function

    ''' <summary>A packed run of characters as the game stores text: count, 20, the bytes, even length.</summary>
    Public Function Packed(s As String) As Byte()
        Dim r As New List(Of Byte) From {CByte(s.Length), &H20}
        r.AddRange(System.Text.Encoding.GetEncoding(1251).GetBytes(s))
        If s.Length Mod 2 = 1 Then r.Add(0)
        Return r.ToArray
    End Function

    Public ReadOnly EndOfDialog As Byte() = {6, &H11, 2, &H11, 3, &H11}

    ''' <summary>Two dialogs: "Hello", a new line, "Hi" (as two character words); yellow "Bye".</summary>
    Public Function TwoDialogs() As Byte()
        Dim first = Packed("Hello").Concat({1, &H11, &H48, 0, &H69, 0}).Concat(EndOfDialog).ToArray
        Dim second = New Byte() {&H1D, &H12, 11, 0}.Concat(Packed("Bye")).Concat(EndOfDialog).ToArray
        Return Resource(first.Concat(second).ToArray, 0, first.Length)
    End Function

    ''' <summary>The English resource of TwoDialogs: one byte a character.</summary>
    Public Function TwoEnglishDialogs() As Byte()
        Return Resource(System.Text.Encoding.ASCII.GetBytes("Hello" & Chr(1) & "HiBye"), 0, 8)
    End Function

    Public Function Lines(ParamArray text() As String) As String
        Return String.Join(vbCrLf, text)
    End Function
End Module
