' Computes 16-bit signatures of ROM images and appends each result to the siglog text box. The
' combo box sets fileType, and the other handlers check it. 9010 types go through ProcessFile: it
' reads img1Path, cuts out an optional address range and calls ComputeSignature8 or
' ComputeSignature16. 9100 types go through CalculateFromFiles, which runs one AccumulateSignature
' pass per set mask bit and feeds the data through StepLfsr. img1Path is assigned before every
' ProcessFile call, once per file when a folder is given.
Imports System.IO

Public Class SignatureCalculator
    Dim Version As String = "v2.0a - 27/03/2023"
    ''' <summary>
    ''' Read by ProcessFile; callers overwrite it before each call, so one field serves a single
    ''' file and each file of a folder in turn.
    ''' </summary>
    Dim img1Path As String = ""
    Dim ROM1Bytes As Byte()
    ''' <summary>
    ''' When no second file exists, ROM2Bytes is zero-filled to ROM1Bytes' length, so
    ''' AccumulateSignature can index both at the same position.
    ''' </summary>
    Dim ROM2Bytes As Byte()
    Dim mask As Integer
    Dim stepping As Integer
    ''' <summary>
    ''' Handlers test it by exact match or by Contains of "9010", "9100" or "9100_16", so each value
    ''' must keep those parts.
    ''' </summary>
    Dim fileType As String = "9010_8"
    ''' <summary>
    ''' Previous numStepping value, used to tell whether an odd value was reached going up or down.
    ''' </summary>
    Dim oldStepping As Integer = 1


    ''' <summary>
    ''' Each byte is XORed with the slots at the first four tap positions and stored at the fifth.
    ''' Then every position moves down one slot, wrapping from 0 to 15, so the taps keep fixed
    ''' distances from the write slot. With an all-zero buffer the first byte lands unchanged in
    ''' slot 0, the positions become 5, 7, 10, 14 and 15, and the next byte goes to slot 15. Empty
    ''' data returns 0.
    ''' </summary>
    Public Shared Function ComputeSignature8(ByVal Data As Byte()) As UInt16

        Dim shift_reg(0 To 15) As UInt32 ' shift register
        ' Built fresh per call, so every signature starts from the same positions, even though the
        ' loop rewrites this array in place.
        Dim Taps = {6, 8, 11, 15, 0}

        Dim i As Integer
        For ifilepos As Integer = 0 To Data.Length - 1

            Dim data_byte As UInt32 = Data(ifilepos)

            For tapsPosition As Integer = 0 To Taps.Length - 1
                i = Taps(tapsPosition)
                If (tapsPosition < Taps.Length - 1) Then
                    data_byte = data_byte Xor shift_reg(i)
                Else
                    shift_reg(i) = data_byte
                End If

                i = i - 1
                If i < 0 Then
                    i = (shift_reg.Length - 1)
                End If

                Taps(tapsPosition) = i

            Next
        Next

        ' Slots are read in order 0 to 15, each giving its 8 low bits lowest first. Each bit is
        ' XORed with bit 0 of TapFeedback and shifted in at the bottom, and bits pushed past bit
        ' 15 are dropped.
        Dim result16 As UInt16 = 0
        ' Slots hold XORs of bytes, so they never exceed 255 and fit the Byte loop variable.
        For Each slot As Byte In shift_reg
            For i = 0 To 7

                Dim bit = (slot Xor TapFeedback(result16))
                result16 <<= 1
                result16 = result16 Or (bit And 1)
                slot >>= 1

            Next
        Next

        Return result16

    End Function
    ''' <summary>
    ''' Same buffer scheme as ComputeSignature8, applied to 16-bit words, with each slot giving 16
    ''' bits to the fold.
    ''' </summary>
    Public Shared Function ComputeSignature16(ByVal Data As Byte()) As UInt16

        Dim shift_reg(0 To 15) As UInt32 ' shift register
        Dim Taps = {6, 8, 11, 15, 0}

        Dim i As Integer
        ' The first byte of each pair is the high byte, so 12 34 gives 0x1234. An odd length makes
        ' the read at ifilepos + 1 fall past the array and raise an exception.
        For ifilepos As Integer = 0 To Data.Length - 1 Step 2

            Dim data_word As UInt32 = Data(ifilepos)
            data_word <<= 8
            data_word = data_word Or Data(ifilepos + 1)

            For tapsPosition As Integer = 0 To Taps.Length - 1
                i = Taps(tapsPosition)
                If (tapsPosition < Taps.Length - 1) Then
                    data_word = data_word Xor shift_reg(i)
                Else
                    shift_reg(i) = data_word
                End If

                i = i - 1
                If i < 0 Then
                    i = (shift_reg.Length - 1)
                End If

                Taps(tapsPosition) = i

            Next
        Next

        Dim result16 As UInt16 = 0
        For Each slot As Integer In shift_reg
            For i = 0 To 15

                Dim bit As Integer = (slot Xor TapFeedback(result16))
                result16 <<= 1
                result16 = result16 Or (bit And 1)
                slot >>= 1

            Next
        Next

        Return result16

    End Function

    ' Feedback from taps 6, 8, 11 and 15
    Private Shared Function TapFeedback(ByVal reg As UInt16) As UInt16
        ' Callers keep only bit 0, the XOR of register bits 6, 8, 11 and 15.
        Return (reg >> 6) Xor (reg >> 8) Xor (reg >> 11) Xor (reg >> 15)
    End Function

    ''' <summary>
    ''' Any range error shows a message and logs nothing; otherwise one "name = signature" line is
    ''' added.
    ''' </summary>
    Private Sub ProcessFile(ByVal ProcessDir As Boolean)
        Dim FileName As String
        'Disable range

        If chkDirectory.Checked = True Then chkRange.Checked = False

        FileName = Path.GetFileName(img1Path)

        ' With no file chosen, or a cancelled dialog, nothing is done, as on the 9100 path.
        If Not File.Exists(img1Path) Then Exit Sub
        Dim tempBytes As Byte() = File.ReadAllBytes(img1Path)

        Dim rangeFrom As Integer = 0
        ' The defaults cover the whole file. An empty file gives rangeTo -1 and an empty copy,
        ' which signs as 0.
        Dim rangeTo As Integer = tempBytes.Length - 1


        If chkRange.Checked Then

            Try
                ' Convert.ToUInt16 with base 16 caps values at FFFF; larger or non-hex text lands
                ' in the Catch. An empty box is filled with its default in hex, so a 1024-byte
                ' file gets "3FF" as the end.
                If RangeStart.Text <> Nothing Then
                    rangeFrom = Convert.ToUInt16(RangeStart.Text, 16)
                Else
                    RangeStart.Text = Hex(rangeFrom.ToString)
                End If
                If RangeEnd.Text <> Nothing Then
                    rangeTo = Convert.ToUInt16(RangeEnd.Text, 16)
                Else
                    RangeEnd.Text = Hex(rangeTo.ToString)
                End If

            Catch
                MsgBox("Check that the address range is a hexadecimal number")
                Exit Sub
            End Try
            'Check that start of range is lower than end
            If rangeFrom < 0 Then
                MsgBox("START address cannot be less than zero")
                Exit Sub
            End If
            If rangeFrom > rangeTo Then
                MsgBox("START address cannot be higher the END address")
                Exit Sub
            End If
            If rangeFrom > tempBytes.Length - 1 Then
                MsgBox("Address START range is higher than input filesize")
                Exit Sub
            End If
            If rangeTo > tempBytes.Length - 1 Then
                MsgBox("Address End range is higher than input filesize")
                Exit Sub
            End If

        End If 'chkRange.Checked


        ' New Byte(n) has n + 1 elements, which matches the inclusive range: 100 to 1FF copies 256
        ' bytes.
        Dim limitedBytes As Byte() = New Byte(rangeTo - rangeFrom) {}

        Dim tempCount As Integer = 0

        For loopCounter As Integer = rangeFrom To rangeTo
            limitedBytes(tempCount) = tempBytes(loopCounter)
            tempCount += 1
        Next

        Dim sig As Integer

        ' The callers route only 9010 types here, which are indices 0 and 1.
        If cboSelectType.SelectedIndex = 0 Then '8 bit pod
            sig = ComputeSignature8(limitedBytes)
        ElseIf cboSelectType.SelectedIndex = 1 Then '16 bit pod
            sig = ComputeSignature16(limitedBytes)
        End If

        ' Hex gives uppercase with no leading zeros, so 0x00A5 logs as "A5", unlike the four-digit
        ' form used by CalculateFromFiles.
        siglog.AppendText(FileName + " = " + Hex(sig) & vbNewLine)

        If siglog.Lines.Count > 15 Then
            siglog.ScrollBars = ScrollBars.Vertical
        End If
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.retro-fix.example")
    End Sub

    Private Sub chkRange_CheckedChanged(sender As Object, e As EventArgs) Handles chkRange.CheckedChanged
        If chkRange.Checked Then
            RangeStart.Enabled = True
            RangeEnd.Enabled = True
        Else
            RangeStart.Enabled = False
            RangeEnd.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        siglog.Text = Nothing
        siglog.ScrollBars = ScrollBars.None
    End Sub

    Private Sub siglog_DragEnter(sender As Object, e As DragEventArgs) Handles siglog.DragEnter
        ' ProcessFile signs only the 9010 types, so a drop is refused while a 9100 type is selected.
        If e.Data.GetDataPresent(DataFormats.FileDrop) And fileType.Contains("9010") Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub txtFile1_DragEnter(sender As Object, e As DragEventArgs) Handles txtFile1.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub txtFile2_DragEnter(sender As Object, e As DragEventArgs) Handles txtFile2.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub siglog_DragDrop(sender As Object, e As DragEventArgs) Handles siglog.DragDrop

        'Open the file(s) you drag and drop onto the textbox
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim isFolder As Boolean
            Dim fileEntries() As String = Nothing
            Dim sArray As String()
            isFolder = True
            sArray = e.Data.GetData(DataFormats.FileDrop)

            Try
                ' Only the first dropped path is used. If listing it as a folder throws, as it
                ' does for a file path, it is signed as one file; otherwise each top-level file is
                ' signed in turn.
                fileEntries = Directory.GetFiles(sArray(0), "*.*")

            Catch ex As Exception
                isFolder = False
            End Try

            'if it's a file
            If isFolder = False Then
                img1Path = sArray(0)
                ProcessFile(False)
            Else
                For Each inFileName In fileEntries
                    img1Path = inFileName
                    ProcessFile(True)
                Next
            End If

        End If

    End Sub

    Private Sub txtFile1_DragDrop(sender As Object, e As DragEventArgs) Handles txtFile1.DragDrop
        Dim sArray As String()
        sArray = e.Data.GetData(DataFormats.FileDrop)
        ' Only shows the first dropped path; the file is read when Calculate is pressed.
        txtFile1.Text = sArray(0)
    End Sub

    Private Sub txtFile2_DragDrop(sender As Object, e As DragEventArgs) Handles txtFile2.DragDrop
        Dim sArray As String()
        sArray = e.Data.GetData(DataFormats.FileDrop)
        txtFile2.Text = sArray(0)
    End Sub

    ''' <summary>
    ''' From each data item, StepLfsr takes only the bit selected by bit, and the running uChk is
    ''' returned for the next, lower bit's pass. fp2_data is indexed like fp1_data, so it must be at
    ''' least as long.
    ''' </summary>
    Public Function AccumulateSignature(ByRef fp1_data As Byte(), ByRef fp2_data As Byte(), ByVal mask As Integer, ByVal stepping As Byte, ByVal bit As Integer, ByVal uChk As UInt16)

        Dim i As Integer = 0

        Dim flen As Integer = fp1_data.Length


        ' bit is the single bit of the mask being processed, from 0x8000 down to 1. A pass over the
        ' data runs only when that bit is set in the mask, so mask 0xff gives 8 passes.
        If Not (mask And bit) = 0 Then

            While (i < flen)

                If fileType = "9100_8" Then
                    uChk = StepLfsr(uChk, bit, fp1_data(i))
                ElseIf fileType = "9100_16_1" Then
                    ' The second byte of the pair is high, so 34 12 gives 0x1234. The extra i += 1
                    ' advances i by two per word.
                    Dim word As UInt16 = fp1_data(i + 1)
                    word = word << 8
                    word = (word Or fp1_data(i))
                    uChk = StepLfsr(uChk, bit, word)
                    i += 1
                ElseIf (bit < 256) And (stepping = 1) Then
                    uChk = StepLfsr(uChk, bit, fp2_data(i))
                    uChk = StepLfsr(uChk, bit, fp1_data(i))
                Else
                    ' Pairs the two files at the same index, one word per address.
                    Dim word As UInt16 = ReadWordAt(fp1_data, fp2_data, i)
                    uChk = StepLfsr(uChk, bit, word)
                End If
                i += 1
            End While

        End If
        Return uChk

    End Function
    Public Function ReadWordAt(ByRef fp1_data As Byte(), ByRef fp2_data As Byte(), ByVal index As Integer)
        ' An fp1_data byte of 0x34 and an fp2_data byte of 0x12 give 0x1234.
        Return (CUShort(fp2_data(index)) << 8) Or fp1_data(index)
    End Function

    ''' <summary>
    ''' Logs four hex digits for the first file. If that file is missing, nothing is logged.
    ''' </summary>
    Public Sub CalculateFromFiles()
        Dim maskval As String
        Dim loop_cnt As Int32
        Dim bit As UInt16
        Dim signature As UInt16

        maskval = txtMask.Text.ToLower
        ' txtMask_TextChanged keeps the "0x" prefix, so Substring(0, 2) always has two characters.
        ' An invalid digit, an empty mask or one above FFFF ends the calculation with no message.
        If maskval.Substring(0, 2) = "0x" Then
            maskval = maskval.Substring(2)
            'Verify valid hex
            For loop_cnt = 0 To maskval.Length - 1
                If "0123456789abcdef".Contains(maskval.Substring(loop_cnt, 1)) = False Then
                    Exit Sub
                End If
            Next
        End If
        Try
            ' "0xff" parses to 255, so only the eight low bit passes do any work.
            mask = Convert.ToUInt16(maskval, 16)
        Catch
            Exit Sub
        End Try
        stepping = Convert.ToInt32(numStepping.Value)

        If File.Exists(txtFile1.Text) Then
            ROM1Bytes = File.ReadAllBytes(txtFile1.Text)
            ' Replaced by the second file's contents when that file exists; otherwise fp2_data
            ' reads as zeros.
            ReDim ROM2Bytes((ROM1Bytes.Length - 1))
            If File.Exists(txtFile2.Text) Then
                ROM2Bytes = File.ReadAllBytes(txtFile2.Text)
            End If

            bit = &H8000US
            signature = &H0US ' Initialise sum with zero

            ' Bits are processed highest first and signature carries across passes, so changing the
            ' order changes the result.
            While bit > 0

                signature = AccumulateSignature(ROM1Bytes, ROM2Bytes, mask, stepping, bit, signature)
                ' / yields a Double that is assigned back to the UInt16. 1 / 2 = 0.5 rounds to
                ' even, giving 0, so the loop ends after the 16 values from 8000 down to 1.
                bit /= 2

            End While

            If fileType = "9100_16_2" Then
                siglog.AppendText(Path.GetFileName(txtFile1.Text) & "+" & Path.GetFileName(txtFile2.Text) & " = " & signature.ToString("X4") & vbNewLine)
            Else
                siglog.AppendText(Path.GetFileName(txtFile1.Text) & " = " & signature.ToString("X4") & vbNewLine)
            End If


            If siglog.Lines.Count > 15 Then
                siglog.ScrollBars = ScrollBars.Vertical
            End If

        End If

    End Sub
    ''' <summary>
    ''' Shifts the register left one place, dropping bit 15. The new bit 0 is the data bit picked by
    ''' uMask XORed with the old bits 6, 8, 11 and 15.
    ''' </summary>
    Public Function StepLfsr(ByVal uChk As UInt16, ByVal uMask As UInt16, ByVal data As UInt16)
        Dim tb6 As UInt16 = uChk And &H40US
        Dim tb8 As UInt16 = uChk And &H100US
        Dim tb11 As UInt16 = uChk And &H800US
        Dim tb15 As UInt16 = uChk And &H8000US
        uChk = (uChk And &H7FFFUS) << 1

        ' Comparing two "is zero" flags acts as XNOR, so the right-hand chain is the inverted XOR
        ' of the four taps, and <> turns the test into data bit XOR taps. For example, uChk 0x8000
        ' with the data bit clear gives 0x0001.
        If ((data And uMask) = 0) <> (tb15 = 0 = ((tb11 = 0) = ((tb8 = 0) = (tb6 = 0)))) Then
            uChk = uChk Or 1
        End If

        Return uChk

    End Function

    Private Sub cboSelectType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelectType.SelectedIndexChanged
        ' fileType is set before numStepping.Value so that numStepping_ValueChanged checks the new
        ' type: 9100_8 keeps stepping 1, which a leftover 9100_16 type would raise to 2.
        Select Case cboSelectType.SelectedIndex

            Case 0
                'F9010
                fileType = "9010_8"
                ' 9010 types fix mask and stepping, which ProcessFile never reads, and alone allow
                ' the range and folder options.
                txtMask.Text = "0xff"
                grpRange.Enabled = True
                chkDirectory.Enabled = True
                numStepping.Enabled = False
                txtMask.Enabled = False
                txtFile2.Enabled = False


            Case 1
                fileType = "9010_16"
                txtMask.Text = "0xffff"
                grpRange.Enabled = True
                chkDirectory.Enabled = True
                numStepping.Enabled = False
                txtMask.Enabled = False
                txtFile2.Enabled = False

            Case 2
                'F9100 8 bit
                fileType = "9100_8"
                txtFile2.Enabled = False
                btnOpenFile2.Enabled = False
                numStepping.Value = 1
                txtMask.Text = "0xff"
                ' CalculateFromFiles reads neither the range nor the folder option, so both are
                ' disabled for 9100 types.
                grpRange.Enabled = False
                chkDirectory.Enabled = False
                numStepping.Enabled = False
                txtMask.Enabled = False
            Case 3
                'F9100 16 bit
                '16 bit file (stepping 2)
                fileType = "9100_16_1"

                txtFile2.Enabled = False
                btnOpenFile2.Enabled = False
                numStepping.Value = 2
                txtMask.Text = "0xffff"
                grpRange.Enabled = False
                chkDirectory.Enabled = False
                numStepping.Enabled = True
                txtMask.Enabled = True
            Case 4
                'F9100 16 bit double file
                fileType = "9100_16_2"

                txtFile2.Enabled = True
                btnOpenFile2.Enabled = True
                numStepping.Value = 2
                txtMask.Text = "0xffff"
                grpRange.Enabled = False
                chkDirectory.Enabled = False
                numStepping.Enabled = True
                txtMask.Enabled = True
        End Select
    End Sub

    Private Sub numStepping_ValueChanged(sender As Object, e As EventArgs) Handles numStepping.ValueChanged
        ' Assigning numStepping.Value re-raises this event, and the nested call finds a valid
        ' value. Odd values above 2 move on in the direction of travel: 4 to 5 becomes 6, and 6 to
        ' 5 becomes 4.
        If numStepping.Value = 0 Then
            If fileType.Contains("9100_16") Then
                numStepping.Value = 2
            Else
                numStepping.Value = 1
            End If

        ElseIf numStepping.Value = 1 And fileType.Contains("9100_16") Then
            numStepping.Value = 2

        ElseIf numStepping.Value > 2 And (numStepping.Value Mod 2) <> 0 Then 'Ensure that the stepping value is always even
            If oldStepping < numStepping.Value Then
                numStepping.Value += 1
            Else
                numStepping.Value -= 1
            End If


        End If

        oldStepping = Convert.ToInt32(numStepping.Value)

    End Sub

    Private Sub txtMask_TextChanged(sender As Object, e As EventArgs) Handles txtMask.TextChanged

        ' Typing "ff" becomes "0xff". The assignment re-raises this event, which then finds the
        ' prefix and stops.
        If txtMask.Text.Length < 2 OrElse txtMask.Text.Substring(0, 2) <> "0x" Then
            txtMask.Text = "0x" & txtMask.Text
        End If

    End Sub

    Private Sub btnOpenFile1_Click(sender As Object, e As EventArgs) Handles btnOpenFile1.Click
        If fileType.Contains("9010") Then
            ' With the folder option on, txtFile1 holds a folder that btnCalculate_Click lists.
            If chkDirectory.Checked = False Then
                txtFile1.Text = ShowOpenFileDialog()
            Else
                txtFile1.Text = ShowFolderDialog()
            End If
        Else
            txtFile1.Text = ShowOpenFileDialog()
        End If

    End Sub
    Public Function ShowOpenFileDialog()

        Dim Dialog1 As New OpenFileDialog ' New means create a new instance

        Dialog1.Title = "Select a ROM file"
        Dialog1.Filter = "All files|*.*|Binary files|*.bin"
        ' Cancel returns an empty string, which clears the box it is assigned to and makes the
        ' later File.Exists checks fail.
        If (Dialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            Return ""
        Else
            Return Dialog1.FileName
        End If

    End Function

    Public Function ShowFolderDialog()
        Dim Dialog1 As New FolderBrowserDialog
        If (Dialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
            Return ""
        Else
            Return Dialog1.SelectedPath
        End If
    End Function

    Private Sub btnOpenFile2_Click(sender As Object, e As EventArgs) Handles btnOpenFile2.Click
        txtFile2.Text = ShowOpenFileDialog()
    End Sub

    Private Sub btnCalculate_Click(sender As Object, e As EventArgs) Handles btnCalculate.Click
        'Create new directory looper to run through all files under it

        If fileType.Contains("9100") Then
            ' CalculateFromFiles reads the files from the text boxes itself, so img1Path is not
            ' used on this route.
            CalculateFromFiles()
        Else
            'Fluke 9010
            If chkDirectory.Checked Then
                ' txtFile1 holds a folder here; without one nothing is done. Only its top-level
                ' files are processed, and each gets its own log line.
                If Not Directory.Exists(txtFile1.Text) Then Exit Sub
                Dim fileEntries As String() = Directory.GetFiles(txtFile1.Text, "*.*")
                For FileLoopCount As Integer = 0 To fileEntries.Count - 1
                    img1Path = fileEntries(FileLoopCount)
                    ProcessFile(True)
                Next
            Else
                img1Path = txtFile1.Text
                ProcessFile(False)
            End If

        End If
    End Sub

    Private Sub SigCalc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "SigCalc - " & Version
    End Sub
End Class
