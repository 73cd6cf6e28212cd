''' <summary>
''' Encodes byte data into a header-prefixed run-length and back-reference format, decodes it back,
''' and also wraps and unwraps data without compression. The encoders write the type, a mode byte
''' and two ID bytes. After encoding they patch the total encoded size into bytes 4-7 and pad with
''' zeros to a multiple of 4. The decoders read that size at offset 4 through Form1.Read32bitNum and
''' start reading codes after a 16-byte header for type 2 or a 12-byte header otherwise.
''' encodeRLEnew gets its matches and runs from MakeDictTree and pairs with Unrle; encodeRLE2images
''' uses MakeRepeatPattern and pairs with Unrle2; MakeUncompressedImage pairs with UnrleNocompr.
''' Both encoders write literal blocks through SaveAccum, and both compressed decoders read them
''' back through CopyBytes.
''' </summary>
Public Class rleTools

    ''' <summary>
    ''' Decodes encodeRLEnew output. A control byte with the high bit clear means CurByte+1 literal
    ''' bytes follow. A control byte with the high bit set gives a count of CurByte-125 (3 to 130)
    ''' and is followed by a distance byte. That many bytes are then copied from earlier output.
    ''' </summary>
    Public Function Unrle(ByRef readFile() As Byte)
        Dim RepeatCOUNT As Byte
        Dim RepeatNUMBER As Byte
        Dim Lookback As Int32
        Dim CurByte As Byte

        Dim unrleFile As New List(Of Byte)
        ' BLOCKSIZE is the encoded size patched into bytes 4-7, so the padding after it is never
        ' read as codes.
        Dim BLOCKSIZE = Form1.Read32bitNum(readFile, 4)
        ' For encodeRLEnew output this is the uncompressed length from bytes 8-11. Below, it drops
        ' by each literal count and by one per distance byte, but not for control bytes or for
        ' repeated output.
        Dim RLESIZE = Form1.Read32bitNum(readFile, 8)
        Dim ReadAddress As Int32 = 12

        ' Type-2 files carry eight extra header bytes, so codes start at 16 instead of 12.
        If readFile(0) = 2 Then
            ReadAddress = 16
        End If


        While True
            If RepeatCOUNT = 0 Then
                CurByte = readFile(ReadAddress) : ReadAddress += 1
                If (CurByte And &H80) = 0 Then  'high bit = 0 is for copies
                    'it's a copy
                    RepeatNUMBER = CurByte + 1
                    ' RepeatCOUNT acts as a state: 3 is a literal copy, 1 is a back-reference
                    ' whose distance byte is still unread, and 2 means that distance is now in
                    ' CurByte.
                    RepeatCOUNT = 3
                Else


                    'it's a repeat
                    RepeatNUMBER = CurByte - 125
                    ' Byte subtraction stays in range because CurByte is at least 128 here; for
                    ' example, 0x81 gives a count of 4.
                    RepeatCOUNT = 1

                End If
            Else
                RLESIZE -= 1
                If RLESIZE = 0 Then Form1.readerror = True : Return unrleFile
            End If

            If RepeatCOUNT = 2 Then

nextreps:
                ' A distance byte d points d+1 bytes back from the end of the output; with 3 bytes
                ' already output and d = 2, Lookback starts at index 0.
                Lookback = unrleFile.Count - 1 - CurByte 'CurByte = lookback distance for repetitions


                ' Lookback advances as bytes are added, so the copy may overlap its own output.
                ' With output "ABC", a count of 4 and d = 2 yield "ABCABCA", while d = 0 repeats
                ' the last byte. A position outside the output gives 0.
                For i = 1 To RepeatNUMBER
                    If Lookback > unrleFile.Count - 1 Or Lookback < 0 Then
                        CurByte = 0
                    Else
                        CurByte = unrleFile(Lookback)
                    End If
                    Lookback += 1
                    unrleFile.Add(CurByte)
                Next i

            ElseIf RepeatCOUNT = 1 Then

                ' State 2 routes into the shared loop at nextreps; the Lookback set here is
                ' replaced there.
                RepeatCOUNT = 2
                CurByte = readFile(ReadAddress) : ReadAddress += 1
                RLESIZE -= 1
                Lookback = CurByte

                GoTo nextreps

            ElseIf RepeatCOUNT = 3 Then
                ' Clamps the literal count to what RLESIZE still allows.
                If RLESIZE < RepeatNUMBER Then RepeatNUMBER = RLESIZE
                CopyBytes(readFile, unrleFile, ReadAddress, RepeatNUMBER)
                RLESIZE -= RepeatNUMBER
                ' CopyBytes takes the address by value, so the read position is advanced here.
                ReadAddress += RepeatNUMBER


            End If

            CurByte = RepeatNUMBER
            RepeatCOUNT = 0


            If RLESIZE <= 0 Then Return unrleFile

            If ReadAddress >= BLOCKSIZE Then Return unrleFile

        End While

    End Function

    ''' <summary>
    ''' Decodes encodeRLE2images output. Literal blocks work as in Unrle, but a high-bit control
    ''' byte is followed by one value that is appended CurByte-125 times. Decoding ends when the
    ''' read position reaches BLOCKSIZE.
    ''' </summary>
    Public Function Unrle2(ByRef readFile() As Byte)
        Dim unrleFile As New List(Of Byte)
        Dim BLOCKSIZE = Form1.Read32bitNum(readFile, 4)
        Dim RLESIZE = BLOCKSIZE
        Dim ReadAddress As Int32 = 12

        If readFile(0) = 2 Then
            ReadAddress = 16
        End If

        Dim RepeatCOUNT As Byte
        Dim RepeatNUMBER As Byte
        Dim NumByte
        While True
            If RepeatCOUNT = 0 Then
                Dim n As Byte
                n = readFile(ReadAddress) : ReadAddress += 1
                If (n And &H80) = 0 Then  'high bit = 0 is for copies
                    RepeatNUMBER = n + 1
                    RepeatCOUNT = 3
                Else
                    RepeatNUMBER = n - 125
                    RepeatCOUNT = 1
                End If
            Else
                If ReadAddress >= BLOCKSIZE Then Return unrleFile
                RLESIZE -= 1
                If RLESIZE = 0 Then
                    Form1.readerror = True
                    Return unrleFile
                End If
            End If

            If RepeatCOUNT = 2 Then
                Dim nextByte
nextreps:
                ' Appends the stored value RepeatNUMBER times; for example, codes 130 and 5 give
                ' five 5s.
                For i = 1 To RepeatNUMBER
                    nextByte = NumByte
                    unrleFile.Add(nextByte)
                Next

            ElseIf RepeatCOUNT = 1 Then
                RepeatCOUNT = 2
                Dim n As Byte
                n = readFile(ReadAddress) : ReadAddress += 1
                RLESIZE -= 1
                ' NumByte is declared without a type, so it holds the value as an Object that is
                ' converted back when added.
                NumByte = n
                GoTo nextreps
            ElseIf RepeatCOUNT = 3 Then

                If RLESIZE < RepeatNUMBER Then RepeatNUMBER = RLESIZE
                CopyBytes(readFile, unrleFile, ReadAddress, RepeatNUMBER)
                RLESIZE -= RepeatNUMBER
                ReadAddress += RepeatNUMBER

            End If

            RepeatCOUNT = 0
            If ReadAddress >= BLOCKSIZE Then Return unrleFile

        End While
    End Function

    Private Function ArrayCheck(ByRef bytes() As Byte, PastByteIndex As Integer, FutureByteIndex As Integer, Size As Byte)
        'NOT USED :(
        For i = 0 To Size - 1
            If PastByteIndex < 0 Or FutureByteIndex + i > UBound(bytes) Then Return -1
            If bytes(PastByteIndex + i) <> bytes(FutureByteIndex + i) Then Return -1
        Next
        Return Size
    End Function

    ''' <summary>
    ''' Flushes pending literals as a length byte (count minus one) followed by the bytes, then
    ''' empties accum; for example, A, B, C become 02 A B C. An empty accum writes nothing, so
    ''' callers may flush before every repeat code.
    ''' </summary>
    Private Function SaveAccum(ByRef rleFile As List(Of Byte), ByRef accum As List(Of Byte))
        If accum.Count > 0 Then
            rleFile.Add(accum.Count - 1)                ';I initialize with 1
            rleFile.AddRange(accum)
            accum.Clear()
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Appends BytesToCopy bytes of src from readAddr. If src ends first, it shows a message and
    ''' stops, so fewer bytes may be added; a count of zero adds nothing.
    ''' </summary>
    Public Sub CopyBytes(ByRef src() As Byte, ByRef destAddr As List(Of Byte), readAddr As Int32, BytesToCopy As Byte)
        Dim srcSize = UBound(src)

        If 0 < BytesToCopy Then
            Do
                If readAddr > srcSize Then
                    MsgBox("ERROR COPYING BYTES IN rleTools.CopyBytes." & vbNewLine & "readAddr: " & readAddr & " Len: " & srcSize)
                    Exit Do
                End If
                Dim b As Byte = src(readAddr) : readAddr += 1
                BytesToCopy -= 1
                destAddr.Add(b)
            Loop While 0 < BytesToCopy
        End If
    End Sub


    ''' <summary>
    ''' Compresses type-1 data into literal blocks, runs and back-references reaching up to 256
    ''' bytes back. At each position it walks the MakeDictTree prefix tree for the longest earlier
    ''' match in that window and checks whether the position lies inside a recorded run. Matches and
    ''' runs shorter than 4 bytes become literals. Any other type returns an empty list.
    ''' </summary>
    Public Function encodeRLEnew(ByRef filetoRLE() As Byte, ByRef curFile As rleFile)
        Dim reddytime As Double = DateAndTime.Timer

        Dim file1 As List(Of Byte) = filetoRLE.ToList      'bytes to RLE
        Dim rleFile As New List(Of Byte)      'rle file init

        rleFile.Add(curFile.Type)
        ' Byte 1 is 2 here, 1 in encodeRLE2images and 0 in MakeUncompressedImage.
        rleFile.Add(2)
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(0))   'id
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(1))   'id
        Dim length As Int32 = UBound(filetoRLE) + 1

        Select Case curFile.Type
            Case &H1

                ' Placeholder for the encoded size, overwritten once encoding ends.
                rleFile.AddRange({&HC, 0, 0, 0}) '12 bytes of stuff~
            Case Else
                MsgBox("Unsupported type :( - " & curFile.Type)
                Return New List(Of Byte)
        End Select


        ' Bytes 8-11 hold the uncompressed length, which Unrle reads as RLESIZE.
        rleFile.AddRange(BitConverter.GetBytes(length).ToList)


        Dim accum As New List(Of Byte)
        Dim Dictionary As New List(Of DictElem)
        Dim repeatPattern As New List(Of RepeatElem)


        MakeDictTree(file1, Dictionary, repeatPattern)


        Dim repeatDict As New List(Of indexElem)

        For i = 0 To file1.Count - 1

            repeatDict = New List(Of indexElem)

            Dim curByte = file1(i)
            ' lookbackByte restarts at 0 for each position because it has an initializer.
            ' countRepeats has none, but it is reset in the i >= 4 branch and is still 0 before
            ' that.
            Dim lookbackByte As Byte = 0
            Dim countRepeats As Byte

            Dim curList As List(Of DictElem) = Dictionary
            Dim curELEM As DictElem = curList.Find(Function(x) x.Byt = curByte)

            ' The first four bytes are never matched and so always become literals.
            If i >= 4 Then

                ' A node at depth k lists every start whose next k+1 bytes equal its path, so each
                ' level that still has earlier starts in the window lengthens the match by one.
                ' The loop ends at a missing node, a node seen once, no earlier start, or the end
                ' of the data; lookbackByte then holds the match length.
                Do
                    If IsNothing(curELEM) Then Exit Do
                    If curELEM.Indexes.Count = 1 Then Exit Do   'if the current element has no repeat
                    'find in dictionary all elements with same first 2 bytes

                    Dim curIndexes As List(Of Integer) = curELEM.Indexes
                    ' The 256-byte window keeps the written distance i - index - 1 within 0 to
                    ' 255.
                    Dim nextLEN As List(Of Integer) = curIndexes.Where(Function(s) s < i And s >= i - (256)).ToList
                    If nextLEN.Count < 1 Then    'check if there is none previous element
                        Exit Do
                    End If
                    'add to repeatDict table element & length (1 = 2 equal bytes, etc.)
                    For Each item In nextLEN
                        ' len is the depth, so an entry with len L marks a match of L+1 bytes.
                        repeatDict.Add(New indexElem With {.len = lookbackByte, .index = item})
                    Next

                    lookbackByte += 1
                    If i + lookbackByte = file1.Count Then Exit Do
                    Dim nextByte As Byte = file1(i + lookbackByte)
                    curList = curELEM.elems
                    curELEM = curList.Find(Function(x) x.Byt = nextByte)
                Loop

                countRepeats = 0

                ' Recorded runs do not overlap, so at most one contains i. countRepeats becomes
                ' the bytes left in that run from i; a run at 0 of length 10 gives 6 at i = 4.
                For Each rep As RepeatElem In repeatPattern
                    If rep.index < i And i < rep.index + rep.Repeat Then
                        countRepeats = rep.index + rep.Repeat - i
                        Exit For
                    End If
                Next

            End If

            ' Literal blocks are capped at 128 bytes, so the length byte of at most 127 keeps its
            ' high bit clear.
            If lookbackByte < 4 And countRepeats < 4 Then
                If accum.Count = 128 Then
                    SaveAccum(rleFile, accum)
                End If
                accum.Add(curByte)


            ElseIf countRepeats >= lookbackByte Then
                ' A run wins when it is at least as long as the match. It is written as count+125
                ' with distance 0, which copies the previous byte; that byte equals the current
                ' one because i is strictly inside the run. Ten equal bytes become a 4-byte
                ' literal block followed by 131, 0.
                SaveAccum(rleFile, accum)
                rleFile.Add(125 + countRepeats)
                rleFile.Add(0)
                ' Moves i to the run's last byte; the For step then moves past it.
                i = i + countRepeats - 1

            Else
                'lookback is >4 ! Let's find the relative pattern with bigger span
                SaveAccum(rleFile, accum)
                ' After sorting, one of the longest matches is last. Its len+1 bytes are written
                ' as 126+len so that Unrle reads back len+1. For "ABCDxABCD" at i = 5 this gives
                ' len 3 and the codes 129, 4.
                repeatDict.Sort(Function(x, y) x.len.CompareTo(y.len))
                rleFile.Add(126 + repeatDict.Last.len)
                rleFile.Add(i - repeatDict.Last.index - 1)                                   'lookback - 1
                ' Adding len plus the For step skips exactly the matched bytes.
                i = i + repeatDict.Last.len

            End If

            ' Runs and matches never extend past the data, so the last index is reached exactly
            ' and the trailing literals are flushed.
            If i = file1.Count - 1 Then
                SaveAccum(rleFile, accum)
                Exit For
            End If
        Next

        Debug.WriteLine(DateAndTime.Timer - reddytime)

        ' The encoded size before padding, which the decoders read as BLOCKSIZE.
        rleFile(4) = BitConverter.GetBytes(rleFile.Count)(0)
        rleFile(5) = BitConverter.GetBytes(rleFile.Count)(1)
        rleFile(6) = BitConverter.GetBytes(rleFile.Count)(2)
        rleFile(7) = BitConverter.GetBytes(rleFile.Count)(3)

        ' Pads to a multiple of 4; for example, 23 bytes get one zero.
        Dim alignBytestoWrite As Int32 = rleFile.Count Mod 4
        If alignBytestoWrite > 0 Then alignBytestoWrite = 4 - alignBytestoWrite
        For i = 0 To alignBytestoWrite - 1
            rleFile.Add(0)
        Next

        Return rleFile
    End Function

    ''' <summary>
    ''' Compresses type-2 data into literal blocks and runs of one repeated value, the format Unrle2
    ''' reads. It builds a 16-byte header that includes bytes 8-15 of curFile.Bytes. Any other type
    ''' returns an empty list.
    ''' </summary>
    Public Function encodeRLE2images(ByRef filetoRLE() As Byte, ByRef curFile As rleFile)
        Dim reddytime As Double = DateAndTime.Timer

        Dim file1 As List(Of Byte) = filetoRLE.ToList      'bytes to RLE
        Dim rleFile As New List(Of Byte)      'rle file init

        rleFile.Add(curFile.Type)
        rleFile.Add(1)
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(0))   'id
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(1))   'id


        Select Case curFile.Type
            Case &H2
                rleFile.AddRange({&HC, 0, 0, 0}) '12 bytes of stuff~
            Case Else
                MsgBox("Unsupported type :( - " & curFile.Type)
                Return New List(Of Byte)
        End Select

        For i = 8 To 15
            rleFile.Add(curFile.Bytes(i))
        Next

        Dim repeatPattern As New List(Of RepeatElem)

        Call MakeRepeatPattern(file1, repeatPattern)


        Dim accum As New List(Of Byte)

        For i = 0 To file1.Count - 1
            Dim curByte = file1(i)
            Dim countRepeats As Byte = 0

            ' Only a run starting exactly at i is used; the skip below means positions inside a
            ' run are never looked up.
            For Each rep In repeatPattern
                If rep.index = i Then
                    countRepeats = rep.Repeat
                    Exit For
                End If
            Next


            ' Recorded runs are at least 4 bytes long, so this test only picks out positions with
            ' no run.
            If countRepeats < 2 Then
                If accum.Count = 126 Then
                    SaveAccum(rleFile, accum)
                End If
                accum.Add(curByte)

            Else
                SaveAccum(rleFile, accum)
                rleFile.Add(125 + countRepeats)
                rleFile.Add(curByte)
                ' Lands on the run's last byte, so the For step moves past it.
                i = i + countRepeats - 1
            End If

            If i = file1.Count - 1 Then
                SaveAccum(rleFile, accum)
            End If

        Next

        Debug.WriteLine(DateAndTime.Timer - reddytime & " - " & rleFile.Count & " bytes")
        rleFile(4) = BitConverter.GetBytes(rleFile.Count)(0)
        rleFile(5) = BitConverter.GetBytes(rleFile.Count)(1)
        rleFile(6) = BitConverter.GetBytes(rleFile.Count)(2)
        rleFile(7) = BitConverter.GetBytes(rleFile.Count)(3)

        Dim alignBytestoWrite As Int32 = rleFile.Count Mod 4
        If alignBytestoWrite > 0 Then alignBytestoWrite = 4 - alignBytestoWrite
        For i = 0 To alignBytestoWrite - 1
            rleFile.Add(0)
        Next

        Return rleFile
    End Function

    ''' <summary>
    ''' Wraps data unchanged in a type-2 header whose byte 1 is 0, which UnrleNocompr reads back.
    ''' The size in bytes 4-7 covers the header and data but not the padding.
    ''' </summary>
    Public Function MakeUncompressedImage(ByRef filetoRLE() As Byte, ByRef curFile As rleFile)
        Dim file1 As List(Of Byte) = filetoRLE.ToList      'bytes to RLE
        Dim rleFile As New List(Of Byte)      'rle file init


        rleFile.Add(2)
        rleFile.Add(0)
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(0))   'id
        rleFile.Add(BitConverter.GetBytes(curFile.ID)(1))   'id

        rleFile.AddRange({&HC, 0, 0, 0}) '12 bytes of stuff~

        For i = 8 To 15
            rleFile.Add(curFile.Bytes(i))
        Next
        rleFile.AddRange(file1)


        rleFile(4) = BitConverter.GetBytes(rleFile.Count)(0)
        rleFile(5) = BitConverter.GetBytes(rleFile.Count)(1)
        rleFile(6) = BitConverter.GetBytes(rleFile.Count)(2)
        rleFile(7) = BitConverter.GetBytes(rleFile.Count)(3)

        Dim alignBytestoWrite As Int32 = rleFile.Count Mod 4
        If alignBytestoWrite > 0 Then alignBytestoWrite = 4 - alignBytestoWrite
        For i = 0 To alignBytestoWrite - 1
            rleFile.Add(0)
        Next

        Return rleFile
    End Function

    ''' <summary>
    ''' Descends along fil from offset c+curLevel while the next node lists more than one start. It
    ''' returns the index list of the node where that stops. curLevel is ByRef, so the caller sees
    ''' the depth reached.
    ''' </summary>
    Public Function GetBranch(ByRef CurDictBranch As DictElem, ByRef fil As List(Of Byte), ByRef c As Integer, ByRef curLevel As Integer)
        Dim curByte As Byte = fil(c + curLevel)
        Dim NextDictBranch As DictElem = CurDictBranch.elems.Find(Function(x) (x.Byt = curByte))
        Dim ret
        Dim CurrentListOfIndexes As List(Of Integer) = CurDictBranch.Indexes
        If NextDictBranch.Indexes.Count > 1 Then
            curLevel += 1
            ret = GetBranch(NextDictBranch, fil, c, curLevel)
        Else
            ret = CurrentListOfIndexes
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Builds the prefix tree for encodeRLEnew and records runs of equal bytes. For each start c,
    ''' up to 130 bytes are inserted along one path and c is added to every node on it. A node at
    ''' depth k therefore lists every start whose first k+1 bytes match its path.
    ''' </summary>
    Public Sub MakeDictTree(ByRef fil As List(Of Byte), ByRef dict As List(Of DictElem), ByRef repeatPattern As List(Of RepeatElem))

        Dim c As Int32 = 0
        Dim CurLevel As Byte = 1

        Dim prevbuff As Byte
        Dim reps As Int32
        Dim last_c_reps As Int32
        Dim CurElem As DictElem



        For c = 0 To fil.Count - 1
            Dim curList = dict
            CurLevel = 1
            Dim scanDepth = 130

            If fil.Count - c < scanDepth Then scanDepth = fil.Count - c


            For i = 0 To scanDepth - 1

                Dim filVal = fil(c + i)
                CurElem = curList.Find(Function(x) x.Byt = filVal)
                ' A new node holds only c, and descending into its empty child list makes every
                ' later byte on this path a new node too.
                If IsNothing(CurElem) Then
                    Dim newElem As DictElem = New DictElem With {.Byt = filVal, .Indexes = New List(Of Integer) From {c}}
                    curList.Add(newElem)
                    curList = curList.Last.elems
                    Continue For
                End If

                CurElem.Indexes.add(c)
                CurElem.lvl = CurLevel
                curList = CurElem.elems

            Next
            'store repeation patterns ever! at c find all the patterns consecutive!

            If prevbuff = fil(c) And reps <= 130 Then
                ' With the <= 130 test, a run is cut after 131 bytes and the remaining bytes start
                ' a new run.
                reps += 1
            Else
                ' Keeps only runs longer than 3, recorded when a different byte or the cap ends
                ' them; here a run still open at the last byte is not added.
                If reps > 3 Then repeatPattern.Add(New RepeatElem With {.Byt = prevbuff, .index = last_c_reps, .Repeat = reps})
                last_c_reps = c
                reps = 1
                prevbuff = fil(c)
            End If

        Next

        dict.Sort(Function(x, y) x.Byt.CompareTo(y.Byt))
        repeatPattern.Sort(Function(x, y) x.Repeat.CompareTo(y.Repeat))

    End Sub

    ''' <summary>
    ''' Records runs of more than 3 equal bytes, capped at 130 and sorted by start index for
    ''' encodeRLE2images.
    ''' </summary>
    Public Sub MakeRepeatPattern(ByRef fil As List(Of Byte), ByRef repeatPattern As List(Of RepeatElem))
        Dim prevbuff As Byte
        Dim reps As Int32
        Dim last_c_reps As Int32
        Dim c As Int32 = 0

        For c = 0 To fil.Count - 1

            'store repeation patterns ever! at c find all the patterns consecutive!

            If prevbuff = fil(c) And reps < (128 + 2) Then
                ' Starting with prevbuff and reps at 0 still counts correctly: a leading 0 gives
                ' reps 1, and any other byte takes the Else branch.
                reps += 1
            Else
                If reps > 3 Then repeatPattern.Add(New RepeatElem With {.Byt = prevbuff, .index = last_c_reps, .Repeat = reps})
                last_c_reps = c
                reps = 1
                prevbuff = fil(c)
            End If
            ' The Else branch never runs after the final byte, so a run of more than 3 bytes
            ' reaching the end is recorded here.
            If prevbuff = fil(c) And reps < (128 + 2) And reps > 3 And c = fil.Count - 1 Then repeatPattern.Add(New RepeatElem With {.Byt = prevbuff, .index = last_c_reps, .Repeat = reps})

        Next

        repeatPattern.Sort(Function(x, y) x.index.CompareTo(y.index))
    End Sub

    ''' <summary>
    ''' Returns the data bytes of an uncompressed file, starting at 16 for type 2 and otherwise at
    ''' 8. It stops at the size in bytes 4-7, so padding is skipped.
    ''' </summary>
    Public Function UnrleNocompr(ByRef readFile() As Byte)
        Dim unrleFile As New List(Of Byte)
        Dim BLOCKSIZE = Form1.Read32bitNum(readFile, 4)
        If readFile(0) = 2 Then
            For i = 16 To BLOCKSIZE - 1
                unrleFile.Add(readFile(i))
            Next
        Else
            For i = 8 To BLOCKSIZE - 1
                unrleFile.Add(readFile(i))
            Next
        End If
        Return unrleFile
    End Function

End Class

''' <summary>
''' Back-reference candidate: index is an earlier start, and len is the match length minus one.
''' </summary>
Public Class indexElem
    Public index As Integer
    Public len As Byte
End Class

''' <summary>
''' One run of equal bytes: its value, length and start position.
''' </summary>
Public Class RepeatElem
    Public Byt As Byte
    Public Repeat As Byte
    Public index As Integer
End Class

''' <summary>
''' Prefix tree node: Indexes lists the starts matching the path to this node, and elems holds the
''' child nodes. Both are untyped, so calls on them are late-bound.
''' </summary>
Public Class DictElem
    Public Byt As Byte
    Public lvl As Byte
    Public Indexes
    Public elems
    Public Sub New()
        Indexes = New List(Of Integer)
        elems = New List(Of DictElem)
    End Sub
End Class

Public Class RepeatObject
    Public SrcIndex
    Public Offset
    Public DstIndex
    Public Bytes As List(Of Byte)
    Public NumOfRepeat
End Class
