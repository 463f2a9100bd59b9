''' <summary>
''' One class, so that xunit runs these tests one after another on one thread, as the forms want.
''' Each test drives a shown SignatureCalculator through its controls. The expected signatures were
''' worked out from the rules in the comments of SignatureCalculator.vb.
''' </summary>
Public Class SignatureCalculatorTests
    Implements IDisposable

    ''' <summary>
    ''' xunit builds a new instance of the class for each test, so every test gets a fresh form and
    ''' temporary folder, and Dispose runs after it.
    ''' </summary>
    Private ReadOnly form As New SignatureCalculator()
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder)
        ' Showing the form puts it in Application.OpenForms, which CloseNextWindow relies on to
        ' tell the form apart from windows opened over it.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' Deletes recursively, so the subfolders created by the directory and drop tests go too.
        Directory.Delete(folder, True)
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Searches all nested containers, such as grpRange, and takes the first match; an unknown
        ' name throws because the result array is empty.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' With no bytes the file is empty; a name that includes a subfolder needs that folder to exist
    ''' first.
    ''' </summary>
    Private Function WriteFile(name As String, ParamArray data As Byte()) As String
        Dim filePath = Path.Combine(folder, name)
        File.WriteAllBytes(filePath, data)
        Return filePath
    End Function

    ' Bytes 03 0A 11 18 ..., each 7 more than the last.
    Private Shared Function Pattern(length As Integer) As Byte()
        ' The And keeps the value in byte range before CByte, for example i = 37 gives 262 And 255
        ' = 6.
        Return Enumerable.Range(0, length).Select(Function(i) CByte((i * 7 + 3) And &HFF)).ToArray()
    End Function

    ''' <summary>
    ''' Returns the whole log, which keeps every earlier line, so tests compare accumulated text.
    ''' </summary>
    Private Function Calculate(type As Integer, file1 As String) As String
        Find(Of ComboBox)("cboSelectType").SelectedIndex = type
        Find(Of TextBox)("txtFile1").Text = file1
        Find(Of Button)("btnCalculate").PerformClick()
        Return Find(Of TextBox)("siglog").Text
    End Function

    ' Runs the action and closes the first window that opens over the form, as a user would.
    ' Returns that window's message, for a message box, or else its title.
    Private Function CloseNextWindow(action As Action) As String
        Dim seen As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' ToArray takes a snapshot because closing a window changes Application.OpenForms
                ' during the loop; every form except the test's own form counts as the opened
                ' window.
                For Each window In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToArray()
                    timer.Stop()
                    ' Reads the private msgbox_text field by reflection; a window type without
                    ' that field gives Nothing, so its title is used instead.
                    Dim message = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    seen = If(message Is Nothing, window.Text, CStr(message.GetValue(window)))
                    window.Close()
                Next
            End Sub
        timer.Start()
        action()
        ' If the action opened no window, seen is still Nothing; disposing stops the timer so it
        ' cannot fire during a later test.
        timer.Dispose()
        Return seen
    End Function

    ' Raises the drop through the control's own events, so the form's Handles wiring runs. As in
    ' WinForms, DragDrop is raised only when DragEnter takes the drop.
    Private Sub Drop(target As String, dropped As String, Optional effect As DragDropEffects = DragDropEffects.All)
        ' The effect starts as None, so only a DragEnter handler that accepts the drop changes it.
        Dim args As New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        For Each raise In {"OnDragEnter", "OnDragDrop"}
            ' OnDragEnter and OnDragDrop are protected members of Control, so reflection is used
            ' to reach them.
            GetType(Control).GetMethod(raise, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(Of Control)(target), {args})
            If args.Effect = DragDropEffects.None Then Exit For
        Next
        ' Checks the effect the form's handler chose, by default that it accepted the drop.
        Assert.Equal(effect, args.Effect)
    End Sub

    <Fact>
    Public Sub Start_SetsTitleAndFirstType()
        Assert.Equal("SigCalc - v2.0a - 27/03/2023", form.Text)
        Assert.Equal(0, Find(Of ComboBox)("cboSelectType").SelectedIndex)
        Assert.False(Find(Of TextBox)("txtMask").Enabled)
    End Sub

    <Fact>
    Public Sub Pod8_LogsHexWithoutLeadingZeros()
        Calculate(0, WriteFile("a.bin", Pattern(24)))
        ' An empty path adds no line, so the log holds only the two file entries.
        Calculate(0, "")
        Assert.Equal("a.bin = 769" & vbNewLine & "empty.bin = 0" & vbNewLine, Calculate(0, WriteFile("empty.bin")))
    End Sub

    <Fact>
    Public Sub Pod16_ReadsBigEndianWords()
        Assert.Equal("w.bin = 737F" & vbNewLine, Calculate(1, WriteFile("w.bin", Pattern(64))))
    End Sub

    <Fact>
    Public Sub Range_SignsOnlyTheSliceAndChecksTheBoxes()
        ' 0x300 bytes give a last address of 2FF, which the blank range boxes are expected to be
        ' filled with.
        Dim rom = WriteFile("r.bin", Pattern(&H300))
        Dim rangeStart = Find(Of TextBox)("RangeStart"), rangeEnd = Find(Of TextBox)("RangeEnd")
        Find(Of CheckBox)("chkRange").Checked = True
        ' 100 to 1FF covers 256 bytes in the middle of the file.
        rangeStart.Text = "100" : rangeEnd.Text = "1FF"
        Assert.Equal("r.bin = AC46" & vbNewLine, Calculate(0, rom))

        rangeStart.Text = "" : rangeEnd.Text = ""
        ' EndsWith because the log still holds the ranged line; afterwards the boxes hold 0 and
        ' the file's last address, 767 = 2FF.
        Assert.EndsWith("r.bin = 3AAF" & vbNewLine, Calculate(0, rom))
        Assert.Equal({"0", "2FF"}, {rangeStart.Text, rangeEnd.Text})

        Dim logged = Find(Of TextBox)("siglog").Text
        ' G is not a hex digit, so a message box opens and no signature is logged.
        rangeStart.Text = "1G0"
        Assert.Equal("Check that the address range is a hexadecimal number", CloseNextWindow(Sub() Calculate(0, rom)))
        rangeStart.Text = "200" : rangeEnd.Text = "100"
        Assert.Equal("START address cannot be higher the END address", CloseNextWindow(Sub() Calculate(0, rom)))
        ' Neither rejected range added a line to the log.
        Assert.Equal(logged, Find(Of TextBox)("siglog").Text)
    End Sub

    <Fact>
    Public Sub Directory_LogsEachTopLevelFile()
        WriteFile("a.bin", Pattern(24))
        WriteFile("empty.bin")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        ' A file one level down must not appear in the expected lines.
        WriteFile(Path.Combine("sub", "skipped.bin"), 1)
        Find(Of CheckBox)("chkDirectory").Checked = True
        Calculate(0, "")
        ' OrderBy is used because the order in which the folder's files are listed is not fixed.
        Dim lines = Calculate(0, folder).Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"a.bin = 769", "empty.bin = 0"}, lines.OrderBy(Function(l) l))
    End Sub

    <Fact>
    Public Sub Single8_LogsFourHexDigits()
        Assert.Equal("s.bin = 78F7" & vbNewLine, Calculate(2, WriteFile("s.bin", &H12, &H34, &H56)))
    End Sub

    <Fact>
    Public Sub Single16_ReadsLittleEndianWordsUnderTheMask()
        ' Read as little-endian words these bytes are 1234 and 5678.
        Dim rom = WriteFile("s.bin", &H34, &H12, &H78, &H56)
        Calculate(3, rom)
        Dim mask = Find(Of TextBox)("txtMask")
        mask.Text = "0x00f0"
        Find(Of Button)("btnCalculate").PerformClick()
        ' A non-hex digit, no digits, and a value over 16 bits; the final assertion shows none of
        ' them logged a line.
        For Each invalid In {"0xfg", "0x", "0x10000"}
            mask.Text = invalid
            Find(Of Button)("btnCalculate").PerformClick()
        Next
        Assert.Equal("s.bin = C398" & vbNewLine & "s.bin = 001F" & vbNewLine, Find(Of TextBox)("siglog").Text)
    End Sub

    <Fact>
    Public Sub Double16_TakesHighByteFromFile2()
        Dim file2 = Find(Of TextBox)("txtFile2")
        Dim low = WriteFile("lo.bin", &H34, &H78)
        file2.Text = WriteFile("hi.bin", &H12, &H56)
        ' Low bytes 34 and 78 with high bytes 12 and 56 make the same words 1234 and 5678 as the
        ' single 16-bit test, hence C398 again.
        Calculate(4, low)
        file2.Text = ""
        ' A blank second file still logs, with nothing after the plus sign.
        Assert.Equal("lo.bin+hi.bin = C398" & vbNewLine & "lo.bin+ = 1F50" & vbNewLine, Calculate(4, low))
    End Sub

    <Fact>
    Public Sub Drop_SignsOnTheLogAndFillsTheFileBoxes()
        Dim rom = WriteFile("a.bin", Pattern(24))
        Drop("siglog", rom)
        Dim dir = Directory.CreateDirectory(Path.Combine(folder, "dir")).FullName
        File.Copy(rom, Path.Combine(dir, "b.bin"))
        File.Copy(rom, Path.Combine(dir, "c.bin"))
        ' Dropping a folder logs one line for each file inside it.
        Drop("siglog", dir)
        Find(Of ComboBox)("cboSelectType").SelectedIndex = 2
        ' With type 2 the drop is refused, DragDrop is not raised and nothing is logged.
        Drop("siglog", rom, DragDropEffects.None)
        Dim lines = Find(Of TextBox)("siglog").Text.Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("a.bin = 769", lines(0))
        Assert.Equal({"b.bin = 769", "c.bin = 769"}, lines.Skip(1).OrderBy(Function(l) l))
        Drop("txtFile1", rom)
        Drop("txtFile2", Path.Combine(dir, "b.bin"))
        Assert.Equal({rom, Path.Combine(dir, "b.bin")}, {Find(Of TextBox)("txtFile1").Text, Find(Of TextBox)("txtFile2").Text})
    End Sub

    <Fact>
    Public Sub Browse_OpensFileOrFolderDialogAndCancelClears()
        Dim file1 = Find(Of TextBox)("txtFile1")
        Dim browse = Find(Of Button)("btnOpenFile1")
        file1.Text = "old"
        ' Closing the dialog counts as cancel, which is expected to clear the old path.
        Assert.Equal("Select a ROM file", CloseNextWindow(AddressOf browse.PerformClick))
        Assert.Equal("", file1.Text)
        Find(Of CheckBox)("chkDirectory").Checked = True
        ' In directory mode a differently titled window opens.
        Assert.NotEqual("Select a ROM file", CloseNextWindow(AddressOf browse.PerformClick))
        Find(Of ComboBox)("cboSelectType").SelectedIndex = 4
        Dim file2 = Find(Of TextBox)("txtFile2")
        file2.Text = "old"
        Assert.Equal("Select a ROM file", CloseNextWindow(AddressOf Find(Of Button)("btnOpenFile2").PerformClick))
        Assert.Equal("", file2.Text)
    End Sub

    <Fact>
    Public Sub ClearSigs_EmptiesTheLog()
        Find(Of TextBox)("siglog").Text = "old.bin = 0"
        Find(Of Button)("Button1").PerformClick()
        Assert.Equal("", Find(Of TextBox)("siglog").Text)
    End Sub

    <Fact>
    Public Sub Options_FollowTheTypeAndSteppingRules()
        Dim type = Find(Of ComboBox)("cboSelectType")
        Dim stepping = Find(Of NumericUpDown)("numStepping")
        Dim mask = Find(Of TextBox)("txtMask")
        type.SelectedIndex = 4
        Assert.Equal({"0xffff", "2", "True", "True", "True", "False", "False"},
                     {mask.Text, CStr(stepping.Value), CStr(mask.Enabled), CStr(Find(Of TextBox)("txtFile2").Enabled),
                      CStr(stepping.Enabled), CStr(Find(Of GroupBox)("grpRange").Enabled), CStr(Find(Of CheckBox)("chkDirectory").Enabled)})
        Dim results As New List(Of Decimal)
        ' Expected results show odd values move to the next even one in the direction of travel: 4
        ' to 5 gives 6, 6 to 5 gives 4, and 0 becomes 2.
        For Each value In {0, 1, 4, 5, 6, 5}
            stepping.Value = value
            results.Add(stepping.Value)
        Next
        type.SelectedIndex = 2
        ' After switching to type 2, a stepping of 0 is expected to become 1.
        stepping.Value = 0
        results.Add(stepping.Value)
        Assert.Equal({2D, 2D, 4D, 6D, 6D, 4D, 1D}, results)
        ' A mask typed without a prefix is expected to get 0x added.
        mask.Text = "ff"
        Assert.Equal("0xff", mask.Text)
        type.SelectedIndex = 0
        ' Switching back to type 0 keeps the mask text but disables the mask box and the second
        ' file box.
        Assert.Equal({"0xff", "False", "False", "True"}, {mask.Text, CStr(mask.Enabled), CStr(Find(Of TextBox)("txtFile2").Enabled), CStr(Find(Of GroupBox)("grpRange").Enabled)})
    End Sub

    <Fact>
    Public Sub Rules_StepLfsrAndReadWordAt()
        Assert.Equal(&H81US, CUShort(form.StepLfsr(&H40US, 1US, 0US)))
        ' The expected 1234 takes the low byte from the first array and the high byte from the
        ' second.
        Assert.Equal(&H1234US, CUShort(form.ReadWordAt({&H34}, {&H12}, 0)))
    End Sub
End Class
