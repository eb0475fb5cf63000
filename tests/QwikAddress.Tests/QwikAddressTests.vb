Imports System.IO

Public Class QwikAddressTests

    ''' <summary>
    ''' Each entry is "address|text" as Ui.CodeLines reads it from the status bar: "N/A" for lines
    ''' with no address such as comments, cblock and equ, six blanks for the list directive, and
    ''' "MPASM " for end.
    ''' </summary>
    Private Shared ReadOnly ProgLines() As String = {
        "N/A|; blink test", "      |        list p=18f452", "N/A|        cblock 0x130", "N/A|        flags",
        "N/A|        ticks", "N/A|        endc", "N/A|DELAY   equ 3", "000000|        org 0x0000",
        "000000|init    clrf flags", "000002|        movlw DELAY", "000004|wait    decfsz ticks, F",
        "000006|        bra wait", "000008|        bsf flags, 0    ; no macro, cblock or equ here", "00000A|done    goto init",
        "00000E|again", "00000E|spin    bra spin", "N/A|        cblock 0x130", "N/A|        scratch", "N/A|        endc",
        "MPASM |        end"}

    <Fact>
    Public Sub StartShowsDeviceSFRsAndHelp()
        Using App As New Ui
            Dim Fields() As String = File.ReadAllLines("DeviceSFRs.txt")
            ' The first line of DeviceSFRs.txt is "device=" plus a name, which becomes the grid
            ' caption after "SFRs - ". Every later line must already be in the "name=address" form
            ' that Rows builds.
            Assert.Equal("SFRs - " & Fields(0).Substring("device=".Length), App.Control(Of DataGrid)("DataGrid2").CaptionText)
            Assert.Equal(Fields.Skip(1).ToArray(), App.Rows("DataGrid2"))
            Assert.Contains("From Address (F4)", App.Control(Of RichTextBox)("HelpTextBox").Text)
            Assert.Empty(App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub OpenListsCodeFunctionsAndVariables()
        Using App As New Ui
            App.Open(Ui.Data("prog.LST"))
            Assert.Equal(ProgLines, App.CodeLines())
            ' A label on a line of its own keeps its name and may share its address with the next.
            Assert.Equal({"init=000000", "wait=000004", "done=00000A", "again=00000E", "spin=00000E"}, App.Rows("DataGrid3"))
            ' Variables are numbered from each cblock's start: flags 0x130 and ticks 0x131. The
            ' second cblock restarts at 0x130 for scratch. These show with eight digits, while
            ' functions show with six.
            Assert.Equal({"flags=00000130", "ticks=00000131", "scratch=00000130"}, App.Rows("DataGrid1"))
            Assert.True(App.Menu(1, 1).Enabled)
            Assert.Empty(App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub OpenTakesSasmBeforeAsmAndAddressesKeywordsFromTheNextRow()
        Using App As New Ui
            App.Open(Ui.Data("struct.LST"))
            ' The IF_ line carries address 000002 and the next instruction starts at 000006, while
            ' ENDIF_ has a blank address. Only main is listed as a function, so IF_ is not taken
            ' as a label.
            Assert.Equal({"N/A|; loop test", "000000|        org 0x0000", "000000|main    clrf PORTB",
                          "000002|        IF_ PORTA, 0 == 1", "000006|        incf PORTB, F", "      |        ENDIF_",
                          "000008|        bra main", "MPASM |        end"}, App.CodeLines())
            Assert.Equal({"main=000000"}, App.Rows("DataGrid3"))
        End Using
    End Sub

    <Fact>
    Public Sub CancellingOpenLoadsNothing()
        Using App As New Ui
            ' As after an earlier File > Open of this listing.
            Dim Dialog As OpenFileDialog = App.Form.GetType().GetProperty("OpenFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(App.Form)
            Dialog.FileName = Ui.Data("prog.LST")
            App.Open(Dialog.FileName)
            App.CodeList.SelectedIndex = 10
            ' One closed form is counted while File > Open runs. The selection stays at 10,
            ' showing that the loaded listing was not replaced.
            App.Menu(0, 0).PerformClick()
            Assert.Single(App.Messages)
            Assert.Equal(10, App.CodeList.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub OpenWithoutUsableSourceShowsAMessageAndLoadsNothing()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Folder)
        ' The three cases are a listing that does not exist, one with no source beside it, and one
        ' whose bad.ASM does not match it. Each case gets a fresh Ui so that Messages starts
        ' empty.
        File.Copy(Ui.Data("prog.LST"), Path.Combine(Folder, "lone.LST"))
        File.Copy(Ui.Data("prog.LST"), Path.Combine(Folder, "bad.LST"))
        File.WriteAllText(Path.Combine(Folder, "bad.ASM"), "        list p=18f452" & vbLf & "; blink test" & vbLf)
        Try
            For Each Listing As String In {"missing.LST", "lone.LST", "bad.LST"}
                Using App As New Ui
                    App.Open(Path.Combine(Folder, Listing))
                    Assert.Single(App.Messages)
                    Assert.Empty(App.CodeList.Items)
                    ' The find menu item stays disabled when nothing has loaded.
                    Assert.False(App.Menu(1, 1).Enabled)
                End Using
            Next
        Finally
            ' The finally block removes the temporary folder even when an assertion fails.
            Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub DropLoadsAListingOnTheWindowOrCodeListAndRefusesOtherFiles()
        Using App As New Ui
            Ui.Drop(App.Form, Ui.Data("prog.LST"))
            Assert.Equal(ProgLines.Length, App.CodeList.Items.Count)
            ' A source file is accepted on drag-enter but refused on drop with a message, and the
            ' list keeps its lines.
            Ui.Drop(App.CodeList, Ui.Data("prog.ASM"))
            Assert.Single(App.Messages)
            Assert.Equal(ProgLines.Length, App.CodeList.Items.Count)
            Ui.Drop(App.CodeList, Ui.Data("struct.LST"))
            Assert.Equal("; loop test", App.CodeList.Items(0))
            ' A valid listing dropped on the list replaces the lines without adding a message.
            Assert.Single(App.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingOrDoubleClickingACodeLineShowsItsAddress()
        Using App As New Ui
            App.Open(Ui.Data("prog.LST"))
            App.CodeList.SelectedIndex = 10
            Assert.Equal("Address = 000004", App.Status)
            App.CodeList.SelectedIndex = 12
            ' The status is cleared first, so the next assertion shows that the double-click
            ' itself writes the address of the selected line.
            App.Control(Of StatusBar)("StatusBar1").Text = ""
            Ui.Raise(App.CodeList, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal("Address = 000008", App.Status)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickingAFunctionShowsItsLine()
        Using App As New Ui
            App.Open(Ui.Data("prog.LST"))
            Dim Tabs As TabControl = App.Control(Of TabControl)("TabControl")
            Tabs.SelectedIndex = 1
            Dim Functions As DataGrid = App.Control(Of DataGrid)("DataGrid3")
            ' Row 1 of the functions grid is wait. A double-click switches to the first tab and
            ' selects its code line.
            Functions.CurrentRowIndex = 1
            Ui.Raise(Functions, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(0, Tabs.SelectedIndex)
            Assert.Equal("wait    decfsz ticks, F", App.CodeList.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesAndResizeFollowsTheWindow()
        Using App As New Ui
            App.Form.Size = New Size(801, 500)
            Dim Tabs As TabControl = App.Control(Of TabControl)("TabControl")
            Assert.Equal(New Size(791, 440), Tabs.Size)
            ' The list keeps whole rows, so its height may fall short by up to one row.
            Assert.Equal(781, App.CodeList.Width)
            ' A 801x500 window yields a 791x440 tab control and 781-wide pages. The two grids
            ' split one page at 390 wide each, with the second starting at 396.
            Assert.InRange(App.CodeList.Height, 380 - App.CodeList.ItemHeight, 380)
            Assert.Equal(New Rectangle(0, 0, 390, 400), App.Control(Of DataGrid)("DataGrid1").Bounds)
            Assert.Equal(New Rectangle(396, 0, 390, 400), App.Control(Of DataGrid)("DataGrid2").Bounds)
            Assert.Equal(New Size(781, 400), App.Control(Of DataGrid)("DataGrid3").Size)
            Assert.Equal(New Size(781, 400), App.Control(Of RichTextBox)("HelpTextBox").Size)
            ' Menu(0, 1) is Exit, after which the window is either disposed or hidden.
            App.Menu(0, 1).PerformClick()
            Assert.True(App.Form.IsDisposed Or Not App.Form.Visible)
        End Using
    End Sub

End Class
