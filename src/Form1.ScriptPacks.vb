' Handles form buttons that move files in and out of a CD image and convert game text resources.
' Most handlers call ISOTools with the sector and size table in files1, which must be filled
' before they run; SceneryImport checks this, the others do not. Export181RUS and Export1112RUS
' read a packed file, split it into the shared binFile list with DeconstructFile, replace one
' entry with RLE-encoded translated bytes, and repack the entries on 2048-byte sector boundaries.
' SceneryImport writes those packs back contiguously and rewrites the file table. Other handlers
' pair exported script files by name order, or unpack a gzip archive into text.
Imports System.IO
Imports System.IO.Compression

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every handler below reads or writes controls
    ''' that it creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ImportCode_Click(sender As Object, e As EventArgs) Handles ImportCode.Click

        ' Writes go only to the image at UserPath, so any other selected source image stops the
        ' import here.
        If Not UserRadio.Checked Then
            MsgBox("YOU CAN IMPORT ONLY IN USER ISO!!!")
            Exit Sub
        End If
        Dim isoo As New ISOTools
        OpenFileDialog1.Multiselect = True
        ' Multiselect is turned back off once the dialog returns OK, so the other handlers that
        ' share OpenFileDialog1 get single-file selection again.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFileDialog1.Multiselect = False
            For Each filep As String In OpenFileDialog1.FileNames
                Dim fil As String = System.IO.Path.GetFileName(filep)
                Dim fil_r As Byte() = System.IO.File.ReadAllBytes(filep)
                ' Only a file named exactly SLPS_021.00 is written, at sector 28 with its full
                ' length. Other selected files are read and then skipped.
                Select Case fil
                    Case "SLPS_021.00"
                        isoo.saveCDfile(UserPath.Text, 28, UBound(fil_r) + 1, fil_r)
                End Select
            Next

            ' The count covers every selected file, whether or not its name matched.
            MsgBox(String.Format("Imported {0} files ", UBound(OpenFileDialog1.FileNames) + 1), vbExclamation)
        End If
    End Sub

    Private Sub ExpMainExe_Click(sender As Object, e As EventArgs) Handles ExpMainExe.Click
        Dim file As New ISOTools
        ' Reads a fixed 1816576 bytes from sector 28, which is exactly 887 sectors of 2048 bytes.
        ' This is the same sector that ImportCode writes to.
        Dim objArray = file.getCDfile(getFilnam, 28, 1816576)
        SaveFileDialog1.FileName = WorkDir.Text & "SLPS_021.00"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            My.Computer.FileSystem.WriteAllBytes(SaveFileDialog1.FileName, objArray.ToArray, False)
        End If
    End Sub


    Private Sub Export181RUS_Click(sender As Object, e As EventArgs) Handles Export181RUS.Click
        Dim files_eng_txt As New List(Of String)
        files_eng_txt = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0181_ALL_SCENERY\Processing", "*.TRNSL").ToList

        Dim folder As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0181_ALL_SCENERY\TRANSLATED_RAW\"

        Dim file As New ISOTools
        Dim filnam = getFilnam()
        Dim rletool As New rleTools
        ' Covers the 397 table entries 181 through 577. Each entry is either copied out unchanged
        ' as _orig.bin or rebuilt as _rus.bin, and both go to the folder that SceneryImport reads.
        For fileNum As Integer = 181 To 577
            Dim objArray = file.getCDfile(filnam, files1(fileNum).Sector, files1(fileNum).Size)
            ' Matches a translation by the three-digit number anywhere in its file name. For
            ' example, 181 matches a name containing 181.
            Dim NEED_FILE As Integer = files_eng_txt.FindIndex(Function(x) IO.Path.GetFileName(x).Contains(fileNum.ToString("D3")))
            If NEED_FILE = -1 Then
                My.Computer.FileSystem.WriteAllBytes(folder & fileNum.ToString("D4") & "_orig.bin", objArray.ToArray, False)
            Else
                Debug.WriteLine("Working On......" & fileNum.ToString("D4"))

                ' DeconstructFile fills the shared binFile list from this file's bytes. The lines
                ' that follow depend on it having at least nine entries, because they replace
                ' entry 8.
                DeconstructFile(objArray.ToArray)
                Dim rleF As rleFile = binFile(8)
                Dim file_bytes = My.Computer.FileSystem.ReadAllBytes(files_eng_txt(NEED_FILE))
                binFile(8).Bytes = rletool.encodeRLEnew(file_bytes, rleF).ToArray
                ' The replacement entry gets no trailing zero bytes, so the next entry follows
                ' directly, or after sector padding when its SectorID differs.
                binFile(8).BytesAfter = 0

                Dim last_eng_sectorindex As Integer = 0
                Dim packedfile As New List(Of Byte)
                For Each item As rleFile In binFile
                    ' last_eng_sectorindex starts at 0, so a first entry with SectorID 0 gets no
                    ' leading padding. A change of SectorID pads up to the next 2048-byte boundary
                    ' before the entry, none where the pack already ends on one.
                    If Not item.SectorID = last_eng_sectorindex Then
                        ' The outer Mod turns a pack that already sits on a boundary into zero
                        ' padding. For example, 5000 bytes gives 5000 Mod 2048 = 904 and pads 1144
                        ' bytes, reaching 6144, while 4096 bytes pads 0.
                        Dim bytestoadd As Integer = (2048 - packedfile.Count Mod 2048) Mod 2048
                        For i As Integer = 0 To bytestoadd - 1
                            packedfile.Add(0)
                        Next
                    End If
                    ' This is the entry's length rounded up to whole sectors. For example, 5000
                    ' bytes gives 2 from the division plus 1 for the remainder, so 3.
                    item.SectorSize = item.Bytes.Count \ 2048
                    If item.Bytes.Count Mod 2048 > 0 Then item.SectorSize += 1 'add another sector for the extra bytes
                    packedfile.AddRange(item.Bytes)
                    'add bytes after 
                    For i As Integer = 0 To item.BytesAfter - 1
                        packedfile.Add(0)
                    Next
                    last_eng_sectorindex = item.SectorID
                Next
                ' Pads the finished pack to a whole number of sectors, because SceneryImport
                ' counts sectors from each file's length.
                If packedfile.Count Mod 2048 > 0 Then
                    For i As Integer = 1 To 2048 - packedfile.Count Mod 2048
                        packedfile.Add(0)
                    Next
                End If
                My.Computer.FileSystem.WriteAllBytes(folder & fileNum.ToString("D4") & "_rus.bin", packedfile.ToArray, False)
            End If
        Next
        MsgBox("Export Done")

    End Sub

    Private Sub SceneryImport_Click(sender As Object, e As EventArgs) Handles SceneryImport.Click
        If Not UserRadio.Checked Then
            MsgBox("YOU CAN IMPORT ONLY IN USER ISO!!!")
            Exit Sub
        End If
        If IsNothing(files1) Then
            MsgBox("PLEASE READ CD FILES FIRST!")
            Exit Sub
        End If
        Dim files_eng_bin As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0181_ALL_SCENERY\TRANSLATED_RAW\",
                                                                     "*.bin").ToList
        ' Rebuilt files are laid out one after another, starting at file 181's current sector and
        ' ending before file 578's sector.
        Dim CurrentSector As Integer = files1(181).Sector
        Dim NextFolderSector As Integer = files1(578).Sector
        Dim file As New ISOTools
        Dim filnam = getFilnam()

        For i As Integer = 181 To 577
            Debug.WriteLine("Working On......" & i.ToString("D4"))

            ' The first file name containing the four-digit number wins. Numbers with no match keep
            ' their old sector and size.
            Dim NEED_FILE_NUM As Integer = files_eng_bin.FindIndex(Function(x) IO.Path.GetFileName(x).Contains(i.ToString("D4")))

            If NEED_FILE_NUM = -1 Then
                Debug.WriteLine("NOT FOUND")
                Continue For
            End If
            Dim file_bytes As Byte() = My.Computer.FileSystem.ReadAllBytes(files_eng_bin(NEED_FILE_NUM))


            ' Whole sectors, rounded up: an _orig.bin keeps its raw size, so 3000 bytes take 2.
            Dim fileSector = CInt(Math.Ceiling((UBound(file_bytes) + 1) / 2048))
            ' Stops at the first file that would reach file 578's sector. For example, with
            ' CurrentSector 100, a 3-sector file and file 578 at sector 103, the check is 103 >=
            ' 103, so the import stops. The files already placed stay written.
            If CurrentSector + fileSector >= NextFolderSector Then
                MsgBox("!!!OVERLOAD at file " & i)
                Exit For
            End If
            ' Passed in parentheses, as a copy: saveCDfile pads the array it gets to whole sectors,
            ' and file_bytes keeps the file's own size for the table.
            file.saveCDfile(filnam, CurrentSector, UBound(file_bytes) + 1, (file_bytes))
            ' The table keeps the exact byte length, while the sector position advances by whole
            ' sectors.
            files1(i).Size = UBound(file_bytes) + 1
            files1(i).Sector = CurrentSector
            CurrentSector = CurrentSector + fileSector

        Next

        ' Runs after both a full pass and an early overload exit. It writes back whatever sectors
        ' and sizes files1 holds at that point.
        file.UpdateFileListTable(filnam, files1)
        MsgBox("Files Imported")
    End Sub


    ''' <summary>
    ''' Works like Export181RUS for entries 1112 to 1117. It matches translations by the four-digit
    ''' number, replaces the last binFile entry, and keeps that entry's BytesAfter. It also saves
    ''' each entry's start offset in a .pointers file.
    ''' </summary>
    Private Sub Export1112RUS_Click(sender As Object, e As EventArgs) Handles Export1112RUS.Click
        Dim files_eng_txt As New List(Of String)
        files_eng_txt = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\1112_ALL_CITIES_SCRIPTS", "*.TRNSL").ToList

        Dim folder As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\1112_ALL_CITIES_SCRIPTS\TRANSLATED_RAW\"

        Dim file As New ISOTools
        Dim filnam = getFilnam()
        Dim rletool As New rleTools
        For fileNum As Integer = 1112 To 1117
            Dim objArray = file.getCDfile(filnam, files1(fileNum).Sector, files1(fileNum).Size)
            Dim NEED_FILE As Integer = files_eng_txt.FindIndex(Function(x) IO.Path.GetFileName(x).Contains(fileNum.ToString("D4")))
            If NEED_FILE = -1 Then
                My.Computer.FileSystem.WriteAllBytes(folder & fileNum.ToString("D4") & "_orig.bin", objArray.ToArray, False)
            Else
                Debug.WriteLine("Working On......" & fileNum.ToString("D4"))

                DeconstructFile(objArray.ToArray)
                ' rleF holds the entry before it is replaced, so encodeRLEnew gets the original
                ' entry together with the new text.
                Dim rleF As rleFile = binFile(binFile.Count - 1)
                Dim file_bytes = My.Computer.FileSystem.ReadAllBytes(files_eng_txt(NEED_FILE))
                binFile(binFile.Count - 1).Bytes = rletool.encodeRLEnew(file_bytes, rleF).ToArray

                Dim last_eng_sectorindex As Integer = 0
                Dim packedfile As New List(Of Byte)
                Dim pointers As New List(Of Integer)
                For Each item As rleFile In binFile
                    If Not item.SectorID = last_eng_sectorindex Then
                        Dim bytestoadd As Integer = (2048 - packedfile.Count Mod 2048) Mod 2048
                        For i As Integer = 0 To bytestoadd - 1
                            packedfile.Add(0)
                        Next
                    End If
                    item.SectorSize = item.Bytes.Count \ 2048
                    If item.Bytes.Count Mod 2048 > 0 Then item.SectorSize += 1 'add another sector for the extra bytes
                    ' The offset is taken after sector padding and before the entry's bytes. For
                    ' example, a second entry with a new SectorID that follows 5000 bytes is
                    ' recorded at 6144.
                    pointers.Add(packedfile.Count)

                    packedfile.AddRange(item.Bytes)
                    'add bytes after 
                    For i As Integer = 0 To item.BytesAfter - 1
                        packedfile.Add(0)
                    Next
                    last_eng_sectorindex = item.SectorID
                Next
                If packedfile.Count Mod 2048 > 0 Then
                    For i As Integer = 1 To 2048 - packedfile.Count Mod 2048
                        packedfile.Add(0)
                    Next
                End If
                SavePointersTableToFile(pointers, folder & fileNum.ToString("D4") & ".pointers", binFile)

                My.Computer.FileSystem.WriteAllBytes(folder & fileNum.ToString("D4") & "_rus.bin", packedfile.ToArray, False)
            End If
        Next
        MsgBox("Export Done")

    End Sub


    ''' <summary>
    ''' Repacks whatever binFile currently holds, using the same padding rules as the export
    ''' handlers. It saves the entry offsets and the packed bytes next to each other.
    ''' </summary>
    Private Sub MakePointers_Click(sender As Object, e As EventArgs) Handles MakePointers.Click
        Dim last_eng_sectorindex As Integer = 0
        Dim packedfile As New List(Of Byte)
        Dim pointers As New List(Of Integer)
        For Each item As rleFile In binFile
            If Not item.SectorID = last_eng_sectorindex Then
                Dim bytestoadd As Integer = (2048 - packedfile.Count Mod 2048) Mod 2048
                For i As Integer = 0 To bytestoadd - 1
                    packedfile.Add(0)
                Next
            End If
            item.SectorSize = item.Bytes.Count \ 2048
            If item.Bytes.Count Mod 2048 > 0 Then item.SectorSize += 1 'add another sector for the extra bytes
            pointers.Add(packedfile.Count)
            packedfile.AddRange(item.Bytes)
            'add bytes after 
            For i As Integer = 0 To item.BytesAfter - 1
                packedfile.Add(0)
            Next
            last_eng_sectorindex = item.SectorID
        Next
        If packedfile.Count Mod 2048 > 0 Then
            For i As Integer = 1 To 2048 - packedfile.Count Mod 2048
                packedfile.Add(0)
            Next
        End If

        ' When the folder option is checked and a list item is selected, the output folder becomes
        ' WorkDir plus the first four characters of FilnamLabel. ExportBinPath is updated to
        ' match, so later saves reuse it.
        If CreateBinDirCheck.Checked And CDFileList.SelectedIndex > -1 Then
            Dim dir As String = WorkDir.Text & Strings.Left(FilnamLabel.Text, 4)
            If Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
            ExportBinPath.Text = dir & "\"
        End If
        ' The base name is those four characters plus a suffix for the chosen source image. For
        ' example, a label starting 0092 with the user image selected gives 0092_U.pointers and
        ' 0092_U.TEMPPACK.
        Dim binfilename As String = ExportBinPath.Text & Strings.Left(FilnamLabel.Text, 4)
        If japRadio.Checked Then binfilename = binfilename & "_J"
        If EngRadio.Checked Then binfilename = binfilename & "_E"
        If UserRadio.Checked Then binfilename = binfilename & "_U"
        SavePointersTableToFile(pointers, binfilename & ".pointers", binFile)
        My.Computer.FileSystem.WriteAllBytes(binfilename & ".TEMPPACK", packedfile.ToArray, False)
        Savedlbl.Text = "SAVED TO " & binfilename
    End Sub

    Private Sub ExportDUNGScripts_Click(sender As Object, e As EventArgs) Handles ExportDUNGScripts.Click
        Dim DungScriptsUSA As New List(Of PointerAndSize)
        ' Each entry is a byte offset and a length inside table file 92. The same slice is cut
        ' from both the user image and the English image.
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 107704, .Size = 232})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 107936, .Size = 232})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 108164, .Size = 352})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 108516, .Size = 356})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 108872, .Size = 352})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 109224, .Size = 356})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 109580, .Size = 352})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 109932, .Size = 356})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 110288, .Size = 324})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 110612, .Size = 336})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 112592, .Size = 244})
        DungScriptsUSA.Add(New PointerAndSize With {.Addr = 112836, .Size = 244})
        Dim file As New ISOTools
        Dim parse As New ScriptTools
        ' Rebuilds the shared tables from both image paths, replacing any table read earlier, so
        ' the other handlers see these tables afterwards.
        files1 = file.makeFileList(UserPath.Text)
        files2 = file.makeFileList(EngISOPath.Text)
        Dim filer = file.getCDfile(UserPath.Text, files1(92).Sector, files1(92).Size).ToArray
        Dim filerE = file.getCDfile(EngISOPath.Text, files2(92).Sector, files2(92).Size).ToArray
        Dim parsedFile As New ScriptFile
        Dim parsedFileE As New ScriptFile
        For Each item As PointerAndSize In DungScriptsUSA
            Dim extractedfile(item.Size - 1) As Byte
            Dim extractedfileE(item.Size - 1) As Byte
            Array.Copy(filer, item.Addr, extractedfile, 0, item.Size)
            Array.Copy(filerE, item.Addr, extractedfileE, 0, item.Size)

            ' Each slice is parsed into parsedFile and parsedFileE, which are reused on every
            ' pass. The user text is compiled, and the English parse is combined with it as extra
            ' text appended to the output.
            parse.ParseResource(extractedfile, parsedFile)
            parse.ParseText(parsedFile, False)
            parse.ParseResource(extractedfileE, parsedFileE)
            parse.ParseText(parsedFileE, True)
            Dim EngText = parse.CombineParsedText(parsedFileE, parsedFile)
            Dim outfile = parse.compileData(parsedFile)

            ' Output files are numbered by list position, 0000 to 0011.
            Dim filename As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0092_DUNG_SCRIPTS\" & DungScriptsUSA.IndexOf(item).ToString("D4") & ".txt"
            ' Text files here and below are written in code page 1251.
            My.Computer.FileSystem.WriteAllText(filename, outfile & EngText, False, System.Text.Encoding.GetEncoding(1251))

        Next

    End Sub

    Private Sub ExportContact_Click(sender As Object, e As EventArgs) Handles ExportContact.Click
        ' Source files end in _J, and their partners contain _E. Both lists are sorted by full
        ' path so that the positions line up.
        Dim USAfiles As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\1075_Battle_Contacts", "*_J").OrderBy(Function(x) x).ToList
        Dim RUSfiles As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\1075_Battle_Contacts", "*_E*").OrderBy(Function(x) x).ToList
        Dim folder As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\1075_Battle_Contacts\Processing\Back\"
        Dim script As New ScriptTools
        Dim counter = 0
        For Each file In USAfiles
            ' Files are paired by their position in the two name-ordered listings, so both listings
            ' need the same count.
            Dim out As String = script.MakeExportFile(My.Computer.FileSystem.ReadAllBytes(file), My.Computer.FileSystem.ReadAllBytes(RUSfiles(USAfiles.IndexOf(file))), counter)
            Dim filename As String = folder & System.IO.Path.GetFileName(file) & "_exp.txt"
            My.Computer.FileSystem.WriteAllText(filename, out, False, System.Text.Encoding.GetEncoding(1251))
        Next

        MsgBox("Converted " & counter & " dialogs!", MsgBoxStyle.Information)
    End Sub

    Private Sub Summon_Export_Click(sender As Object, e As EventArgs) Handles Summon_Export.Click
        ' Same pairing as ExportContact, but the sources end in _U and each pair goes through
        ' MakeSummonExport.
        Dim USAfiles As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\0077_Summon_Text", "*_U").OrderBy(Function(x) x).ToList
        Dim RUSfiles As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\0077_Summon_Text", "*_E*").OrderBy(Function(x) x).ToList
        Dim folder As String = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\0077_Summon_Text\Processing\Back\"
        Dim script As New ScriptTools
        Dim counter = 0
        For Each file In USAfiles
            Dim out As String = script.MakeSummonExport(My.Computer.FileSystem.ReadAllBytes(file), My.Computer.FileSystem.ReadAllBytes(RUSfiles(USAfiles.IndexOf(file))), counter)
            Dim filename As String = folder & System.IO.Path.GetFileName(file) & "_exp.txt"
            My.Computer.FileSystem.WriteAllText(filename, out, False, System.Text.Encoding.GetEncoding(1251))
        Next

        MsgBox("Converted " & counter & " dialogs!", MsgBoxStyle.Information)
    End Sub

    Private Sub Convert_Summon_Click(sender As Object, e As EventArgs) Handles Convert_Summon.Click
        Dim files As List(Of String) = IO.Directory.GetFiles("D:\Games\PSX\Persona.2.Innocent.Sin\Export\0077_Summon_Text\Processing\", "*.txt").ToList
        ' DialogCounter is reset here and then passed to each conversion. The total shown covers
        ' every .txt file in the Processing folder.
        DialogCounter = 0
        Dim parse As New ScriptTools
        For Each fle As String In files
            Debug.WriteLine("Converting " & fle)
            parse.convertSummonScript(fle, DialogCounter)
        Next
        MsgBox("Success! Converted " & files.Count & " file(s)" & vbNewLine & "Overall Dialogs Count: " & DialogCounter, vbOKOnly)
    End Sub
    Private Sub PSP_UNPACK_EVENT_BIN_Click(sender As Object, e As EventArgs) Handles PSP_UNPACK_EVENT_BIN.Click
        Dim unpacked As New List(Of Byte())
        Dim eventBin As Byte() = My.Computer.FileSystem.ReadAllBytes("D:\Games\PSX\Persona 2 - Innocent Sin USA\PSP_GAME\USRDIR\pack\unpack\event.bin")
        ' event.bin starts with 397 eight-byte entries. The first word is the start offset and the
        ' second is used as the end offset, so the length is endAddr - addr. For example, 4000 and
        ' 9000 give 5000 bytes.
        Dim names As New List(Of String)
        ' bCount indexes the header entries. Entry n is read from bytes n*8 and n*8+4.
        Dim bCount = 0

        Do
            Dim addr = BitConverter.ToInt32(eventBin, bCount * 8)
            Dim endAddr = BitConverter.ToInt32(eventBin, bCount * 8 + 4)
            Dim packedSub(endAddr - addr) As Byte
            Array.Copy(eventBin, addr, packedSub, 0, (endAddr - addr))

            Dim filenam As String = ""
            For letter As Integer = 0 To 8
                ' Takes nine characters from offset 10, where a gzip stream's stored file name
                ' begins when one is present.
                filenam = filenam & Chr(packedSub(letter + 10))
            Next
            names.Add(filenam)

            Dim DecomFile As Byte() = DecompressGZip(packedSub)
            unpacked.Add(DecomFile)
            bCount += 1
        Loop While bCount < 397


        'parse and export
        Dim txtExport As New ScriptTools
        For Each subFile In unpacked
            Dim subbinfile As New List(Of Byte())
            ' Sub-blocks start at byte 48. Their nine sizes are read from offsets 4, 8 up to 36 of
            ' the decompressed file.
            Dim counter = 48
            For i As Integer = 0 To 8
                Dim SubFileSize As Integer = BitConverter.ToInt32(subFile, (i * 4) + 4)
                Dim TextSubFile(SubFileSize - 1) As Byte

                Array.Copy(subFile, counter, TextSubFile, 0, SubFileSize)
                counter += SubFileSize
                'align
                Dim SubCount As Integer = counter Mod 16
                If SubCount > 0 Then counter += 16 - SubCount
                subbinfile.Add(TextSubFile)
            Next

            ' Each decompressed array is a separate object, so IndexOf finds its own position.
            ' That position gives names like 0000_181_ plus the stored name, keeping the 181
            ' numbering used elsewhere.
            Dim bfcount = unpacked.IndexOf(subFile)
            Dim filename As String = "D:\Games\PSX\Persona 2 - Innocent Sin USA\PSP_GAME\USRDIR\pack\unpack\Event\" & bfcount.ToString("D4") & "_" & (bfcount + 181).ToString("D3") & "_" & names.Item(bfcount)

            ' Only the last of the nine sub-blocks is converted to text.
            Dim file = txtExport.ConvertPSPTextFile(subbinfile.Last)
            My.Computer.FileSystem.WriteAllText(filename & ".txt", file, False, System.Text.Encoding.GetEncoding(1251))
        Next


        MsgBox("EXPORTED")

    End Sub
    ''' <summary>
    ''' Reads the gzip stream in 4096-byte chunks until Read returns 0, then returns all the
    ''' decompressed bytes as one array.
    ''' </summary>
    Public Function DecompressGZip(bytesToDecompress As Byte()) As Byte()

        Using compressedStream As New GZipStream(New MemoryStream(bytesToDecompress),
                                      CompressionMode.Decompress)

            Dim buffer As Byte() = New Byte(4096 - 1) {}
            Using decompressed = New MemoryStream()
                Dim read As Integer
                Do
                    read = compressedStream.Read(buffer, 0, 4096)
                    If read > 0 Then
                        decompressed.Write(buffer, 0, read)
                    End If
                Loop While read > 0
                Return decompressed.ToArray()
            End Using
        End Using

    End Function

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Dialog folders and the pack output path start from WorkDir, so WorkDir.Text must end in
        ' a path separator for these joins to work.
        SaveFileDialog1.InitialDirectory = WorkDir.Text & "export\"
        OpenFileDialog1.InitialDirectory = WorkDir.Text
        ExportBinPath.Text = WorkDir.Text
        ' Creates the shared drawSurface bitmap at the picture box's client size and shows it. Any
        ' drawing on drawSurface appears in that box.
        drawSurface = New System.Drawing.Bitmap(PictureBox1.ClientSize.Width, PictureBox1.ClientSize.Height)
        PictureBox1.Image = drawSurface
    End Sub

    Private Sub unRLEfileOpen_Click(sender As Object, e As EventArgs) Handles unRLEfileOpen.Click
        ' The chosen path is copied into unRLEfile only on OK. Cancelling keeps the previous text.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            unRLEfile.Text = OpenFileDialog1.FileName
        End If
    End Sub


End Class
