Imports System.Drawing.Imaging
Imports System.IO
Imports System.Globalization
Public Class convEventToObj
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'MODEL CONVERTING
        'Persona 2 Innocent Sin
        'EVENT Scenes
        '#1 TEXTURE RECTANGLE TO PNG. 

        If (Form1.CDFileList.SelectedIndex < 181) Or (Form1.CDFileList.SelectedIndex > 577) Then
            MsgBox("PLEASE, SELECT PROPER SCENE FILE (181-577)!")
            Exit Sub
        End If
        '===USING LIBRARY!
        Dim unrler As rleTools
        unrler = New rleTools()

        'SELECTION FILE
        Dim fileNam, mtlNam As String
        Dim trueTextureWidth As Integer

        ' The index is padded to four digits, so 181 gives Scene0181. The folder must already
        ' exist.
        fileNam = "D:\Games\PSX\Persona.2.Innocent.Sin\Export3D\Scene" & Form1.CDFileList.SelectedIndex.ToString("D4")
        ' mtllib, newmtl and map_Kd all use this bare name, so the OBJ, MTL and PNG must stay in
        ' the same folder.
        mtlNam = "Scene" & Form1.CDFileList.SelectedIndex.ToString("D4")


        'GENERATE TEXTURE PNG
        GenerateBigTexture(unrler.Unrle(Form1.binFile(0).Bytes).ToArray(), fileNam, trueTextureWidth)

        createMaterial(mtlNam, fileNam)

        'START TO UNSERIALIZATE DATA
        Dim fil As Object
        fil = unrler.Unrle(Form1.binFile(1).Bytes).ToArray()

        Dim NumEvents As Short             ' 002
        Dim NumVertexs As Short             ' 002
        Dim VertTable, EventData As Integer
        ' The geometry header starts at byte 16 with two counts and two offsets. The per-event
        ' offset table follows at byte 28.
        NumEvents = BitConverter.ToInt16(fil, 16)
        NumVertexs = BitConverter.ToInt16(fil, 16 + 2)
        VertTable = BitConverter.ToInt32(fil, 16 + 2 + 2)     '4        'таблица объектов
        EventData = BitConverter.ToInt32(fil, 16 + 2 + 2 + 4)     '4        'таблица объектов

        Dim Events As List(Of Obj3d)            'ОБЪЕКТ СОДЕРЖИТ В СЕБЕ МНОГО ЧЯНКОВ(ТРИСТРИПОВ) КОТОРЫЕ И ЕСТЬ ОТРИСОВЫВАЕМЫЕ ПОЛИГОНЫ.
        Events = New List(Of Obj3d)
        Dim EventOffsets As List(Of Integer)
        EventOffsets = New List(Of Integer)

        For eventsOffsetIndx = 0 To NumEvents - 1
            EventOffsets.Add(BitConverter.ToInt32(fil, 28 + eventsOffsetIndx * 4))
        Next

        'You idiot! When we observe VERTTABLE we understand that it's simole COORD List(global coords).
        'SO GLOBAL COORDS IS: X Coord does not change a sign. But Y AND Z should changes!
        'Check DATA in HexEditor. Coords will be at VertTable++ + 4
        'They are subdivided by 8, and consist of XYZ in order and a vertex color. 
        'The first three bytes in RGB order except grayscale running through the lights of different intensity, and the 4th byte varies from 00 to 40, and defines the semantic meaning of the vertex. According to him, PSX divides vertices into animated, luminous, and so on. 
        Dim Vertexses As List(Of Coord)
        Vertexses = New List(Of Coord)
        For vertIndx = VertTable To EventData Step 8
            ' Vertices are 8 bytes apart and only the first three Int16 are read. Y and Z are
            ' negated while X is kept.
            Vertexses.Add(New Coord With {.X = BitConverter.ToInt16(fil, vertIndx), .Y = BitConverter.ToInt16(fil, vertIndx + 2) * -1, .Z = BitConverter.ToInt16(fil, vertIndx + 4) * -1})
        Next

        For objIndx = 0 To NumEvents - 1
            Dim curEvent As New Obj3d
            Dim cmdOffset As Integer
            cmdOffset = EventOffsets(objIndx)
            curEvent.commandNum = BitConverter.ToInt16(fil, cmdOffset)
            curEvent.id = BitConverter.ToInt32(fil, cmdOffset + 4)
            cmdOffset += 8
            For distrCmd = 0 To curEvent.commandNum - 1
                curEvent.chunksAddr.Add(cmdOffset)
                ' The second header byte counts 4-byte words. A value of 3 gives a 12-byte chunk.
                ' The 4-byte header itself is skipped and not copied.
                Dim chunkSize As Object = fil(cmdOffset + 1) * 4 'CHUNK SIZE 
                Dim chunk() As Byte = New Byte(chunkSize - 1) {}
                cmdOffset += 4
                Array.Copy(fil, cmdOffset, chunk, 0, chunkSize)
                curEvent.chunks.Add(chunk)
                cmdOffset += chunkSize
                'chunks can consist one or few polygons. There are triangular and quotes here. The data structure before the embedded texture has a 3-byte excess and their size fluctuates. It all depends on the type of polygon and texture. 
                'So, so some chunks can contain two textures: when there are two quadrangular polygons - they will be double the twins of coordinates, normals and UV coordinates. The type of the polygon is a byte that comes in the order of 7. 
                'The color is specified by the first 3 bytes of the data structure, in RGB order,
                'the two vertices of triangles make the color repeated twice (i.e. they are compressed). 
                'In quadrilaterals, we save all four vertices.

                Dim curPoly As Poly
                curPoly = New Poly()
                curPoly.command = chunk(7)
                curPoly.vertNum = 0
                curPoly.Shading = Color.FromArgb(chunk(4), chunk(5), chunk(6))
                'сформировать полигон.
                Select Case curPoly.command           'Some chunks are collages consisting of two or more textures.
                    Case &H20, &H22, &H24, &H25, &H26, &H27, &H30, &H32, &H34, &H36     'Triangle
                        curPoly.vertNum = 3
                    Case &H28, &H2A, &H2C, &H2D, &H2E, &H2F, &H38, &H3A, &H3C, &H3E     'Quote
                        curPoly.vertNum = 4
                    Case Else
                        ' vertNum stays 0 here. The polygon is still added, but it gets no coords,
                        ' emits no face and leaves the OBJ counters unchanged.
                        Debug.WriteLine("UNKNOWN COMMAND! " & curPoly.command & ". Object " & objIndx & ". ChunkAddr " & curEvent.chunksAddr.Last & ". ")
                End Select

                'ТЕКСТУРНЫЕ КОДИНАТЫ
                Select Case curPoly.command
                    Case &H2C, &H2D, &H2E, &H3C, &H3E ' Quadrangular Textured Polygon
                        '#2 make all textures
                        Dim TEXPAGE As Integer

                        ' Low 7 bits minus 26 give the page. For example, chunk(22) = &H9C gives
                        ' &H1C = 28, so the page is 2 and U shifts by 256 pixels.
                        TEXPAGE = (chunk(22) And &H7F) - 26
                        Dim uvu As Integer = 12, uvv As Integer = 20, uvw As Integer = 28, uvh As Integer = 36

                        ' These two commands keep their UV pairs at 12, 24, 36 and 48, and their
                        ' page byte at 26 instead of 22.
                        If (curPoly.command = &H3C) Or (curPoly.command = &H3E) Then
                            uvv = 16 + 8
                            uvw = 20 + 16
                            uvh = 36 + 12
                            TEXPAGE = (chunk(26) And &H7F) - 26
                        End If

                        ' U is (u - 1 + page * 128) / width. For example, u = 65, page 1 and width
                        ' 256 give (64 + 128) / 256 = 0.75. V is flipped because OBJ puts V = 0 at
                        ' the bottom.
                        curPoly.textureVertexs.add(New TexCoord With {.X = (chunk(uvu) - 1 + TEXPAGE * 128) / trueTextureWidth, .Y = 1.0 - (chunk(uvu + 1) / 256.0)})
                        curPoly.textureVertexs.add(New TexCoord With {.X = (chunk(uvv) - 1 + TEXPAGE * 128) / trueTextureWidth, .Y = 1.0 - (chunk(uvv + 1) / 256.0)})
                        curPoly.textureVertexs.add(New TexCoord With {.X = (chunk(uvw) - 1 + TEXPAGE * 128) / trueTextureWidth, .Y = 1.0 - (chunk(uvw + 1) / 256.0)})
                        curPoly.textureVertexs.add(New TexCoord With {.X = (chunk(uvh) - 1 + TEXPAGE * 128) / trueTextureWidth, .Y = 1.0 - (chunk(uvh + 1) / 256.0)})
                End Select

                Dim co1, co2, co3, co4 As Coord
                ' Vertex indices are the last four 16-bit values of the chunk. UBound-7 is the
                ' first of them. Triangles read only the first three and ignore the last. An
                ' unknown command's chunk holds no indices there.
                If curPoly.vertNum > 0 Then
                    co1 = Vertexses(System.BitConverter.ToInt16(chunk, UBound(chunk) - 7))
                    co2 = Vertexses(System.BitConverter.ToInt16(chunk, UBound(chunk) - 5))
                    co3 = Vertexses(System.BitConverter.ToInt16(chunk, UBound(chunk) - 3))
                End If
                co4 = New Coord
                If curPoly.vertNum = 4 Then
                    co4 = Vertexses(System.BitConverter.ToInt16(chunk, UBound(chunk) - 1))
                    curPoly.coords.AddRange({co1, co2, co3, co4})
                ElseIf curPoly.vertNum = 3 Then
                    curPoly.coords.AddRange({co1, co2, co3})
                End If
                curEvent.Polys.Add(curPoly)

            Next
            Events.Add(curEvent)
        Next


        '#2 CONVERT TO OBJ NOW-_----------------------
        'create mtl
        'fill obj
        Dim outp As String
        outp = "#PERSONA 2 IS SCENE EXPORT /// ELDENEX VELDEDOR" & vbCrLf & "mtllib " & mtlNam & ".mtl" & vbCrLf & vbCrLf

        ' The first write overwrites the file; every later write appends. A rerun therefore starts
        ' from an empty file.
        My.Computer.FileSystem.WriteAllText(fileNam & ".obj", outp, False)

        Dim prevTotalCoords, prevTotalTexCoords As Integer
        ' OBJ indices are 1-based and count across the whole file, so these counters start at 1
        ' and are never reset per object.
        prevTotalCoords = 1
        prevTotalTexCoords = 1

        For i = 0 To Events.Count - 1
            Debug.WriteLine("Current object " & i + 1 & "\" & Events.Count)
            outp = vbNewLine & vbNewLine & "o Huynya_" & i & vbNewLine & vbNewLine

            'create also line for obj!
            Dim textFiles, coordFiles, faceFiles As List(Of String)
            textFiles = New List(Of String)
            coordFiles = New List(Of String)
            faceFiles = New List(Of String)

            Dim curEvent As Obj3d
            curEvent = Events(i)

            For Each pl In curEvent.Polys  'Loops through each chunk. Each chunk consists of one or more polygons.

                '1Сначала объявляем то что связано с кординатами ПОЛИГОНА

                For Each cd In pl.coords         'жесткая лукап-таблица 
                    Dim cx, cy, cz As Decimal
                    ' Positions are scaled down by 100. InvariantCulture keeps a dot as the
                    ' decimal separator whatever the locale, as OBJ requires.
                    cx = cd.X / 100
                    cy = cd.Y / 100
                    cz = cd.Z / 100
                    coordFiles.Add("v " & cx.ToString("F5", CultureInfo.InvariantCulture) & " " & cy.ToString("F5", CultureInfo.InvariantCulture) & " " & cz.ToString("F5", CultureInfo.InvariantCulture))
                Next
                'create UV file
                For Each uv In pl.textureVertexs
                    Dim tu, tv As Decimal
                    tu = uv.X
                    tv = uv.Y
                    textFiles.Add("vt " & tu.ToString("F5", CultureInfo.InvariantCulture) & " " & tv.ToString("F5", CultureInfo.InvariantCulture))
                Next

                If pl.coords.Count = 4 Then
                    If pl.texturevertexs.Count = 4 Then
                        ' The third and fourth stored corners are swapped (1,2,4,3), so the face
                        ' is listed round its edge rather than in strip order.
                        faceFiles.Add("f " & prevTotalCoords & "/" & prevTotalTexCoords & " " & (prevTotalCoords + 1) & "/" & (prevTotalTexCoords + 1) & " " & (prevTotalCoords + 3) & "/" & (prevTotalTexCoords + 3) & " " & (prevTotalCoords + 2) & "/" & (prevTotalTexCoords + 2))
                    Else
                        faceFiles.Add("f " & prevTotalCoords & " " & (prevTotalCoords + 1) & " " & (prevTotalCoords + 3) & " " & (prevTotalCoords + 2))
                    End If
                End If
                If pl.coords.Count = 3 Then
                    ' Only quad commands get texture coordinates, so triangles are always written
                    ' without UVs.
                    faceFiles.Add("f " & prevTotalCoords & " " & (prevTotalCoords + 2) & " " & (prevTotalCoords + 1))
                End If
                prevTotalCoords += pl.coords.Count
                prevTotalTexCoords += pl.texturevertexs.Count
            Next


            'Запись файла
            Dim SW As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(fileNam & ".obj", True)
            ' outp is passed as a format string with one argument, so it must not contain braces.
            SW.WriteLine(outp, True)
            'once per object part
            For Each cooFil In coordFiles
                SW.WriteLine(cooFil, True)
            Next
            'once per object part
            For Each texFil In textFiles
                SW.WriteLine(texFil, True)
            Next
            'Material! Free of thy
            'once per chunk
            outp = vbNewLine & "usemtl " & mtlNam & vbNewLine & "s off" & vbNewLine & vbNewLine
            SW.WriteLine(outp, True)

            For Each ch In faceFiles
                SW.WriteLine(ch, True)
            Next
            SW.Close()
        Next
        MsgBox("DINE")

    End Sub


    Sub GenerateBigTexture(ByRef fil As Byte(), filnam As String, ByRef texwidth As Integer)
        Dim entries As Integer = System.BitConverter.ToInt32(fil, 0)
        Dim imageArray As List(Of List(Of Byte)) = New List(Of List(Of Byte))
        Dim pixelArray As List(Of List(Of Byte)) = New List(Of List(Of Byte))
        Dim IMAGEOFF, PIXELOFF As List(Of Integer)
        IMAGEOFF = New List(Of Integer)
        PIXELOFF = New List(Of Integer)
        Dim entrePosition As List(Of Integer)
        entrePosition = New List(Of Integer)
        'read index info. Nah. we know, that it is one or two tims paired
        For i = 0 To entries - 1 Step 2
            IMAGEOFF.Add(BitConverter.ToInt32(fil, i * 4 + 4))
            PIXELOFF.Add(BitConverter.ToInt32(fil, i * 4 + 8))
        Next

        For Each ip In IMAGEOFF
            Dim indx As Integer
            ' IndexOf returns the first match, so two entries with the same image offset both take
            ' the first entry's pixel offset.
            indx = IMAGEOFF.IndexOf(ip)
            Dim imageRec(539) As Byte
            Dim pixelRec(16391) As Byte
            ' Each image record is copied as exactly 540 bytes and each pixel record as 16392
            ' bytes.
            Array.Copy(fil, ip, imageRec, 0, 540)
            Array.Copy(fil, PIXELOFF(indx), pixelRec, 0, 16392)
            Dim lst1 As New List(Of Byte)
            lst1.AddRange(imageRec.ToList())
            imageArray.Add(lst1)
            Dim lst2 As New List(Of Byte)
            lst2.AddRange(pixelRec.ToList())
            pixelArray.Add(lst2)
        Next
        Dim png As pngImage
        png = New pngImage()
        My.Computer.FileSystem.WriteAllBytes(filnam & ".png", png.makeBigTexturePng(imageArray, pixelArray).ToArray(), False)
        ' The width is 64 per pair. It is set only after the PNG is written.
        texwidth = PIXELOFF.Count * 64
    End Sub
    Sub createMaterial(matName As String, filnam As String)
        Dim outp As String
        outp = "#Eldenex Veldedor Persona2 Material" & vbCrLf & vbCrLf
        outp += "newmtl " & matName & vbCrLf
        outp += "Ns 250.000000" & vbCrLf
        outp += "Ka 1.000000 1.000000 1.000000" & vbCrLf
        outp += "Kd 0.100061 0.195986 0.082515" & vbCrLf
        outp += "Ks 0.500000 0.500000 0.500000" & vbCrLf
        outp += "Ke 0.000000 0.000000 0.000000" & vbCrLf
        outp += "Ni 1.450000" & vbCrLf
        outp += "d 1.000000" & vbCrLf
        outp += "illum 0.5" & vbCrLf
        outp += "map_Kd " & matName & ".png" & vbCrLf

        My.Computer.FileSystem.WriteAllText(filnam & ".mtl", outp, False)
    End Sub

End Class
