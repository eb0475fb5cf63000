Imports System.IO

Public Class QwikAddress

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Initialize must run after InitializeComponent because it uses the controls.
        Initialize()
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Private Member Declarations "

    Dim VariableSet As DataSet
    Dim SFRDataSet As DataSet
    Dim FunctionSet As DataSet
    Friend Const FromAddress As Integer = 1
    Private Const FindText As Integer = 2
    Dim VariableArray() As String = New String(0) {}
    Dim VariableAddressArray() As String = New String(0) {}
    Dim CodeArray() As String = New String(0) {}
    Dim CodeAddressArray() As String = New String(0) {}
    Dim FunctionArray() As String = New String(0) {}
    Dim FunctionAddressArray() As String = New String(0) {}
    Dim SFRArray() As String = New String(0) {}
    Dim SFRAddressArray() As String = New String(0) {}
    Dim MacroArray() As String = New String(0) {}
    Dim MacroAddressArray() As String = New String(0) {}
    Dim DeviceName As String
    ''' <summary>
    ''' These keywords are matched case-insensitively, and the first one in list order that passes
    ''' the whitespace check wins.
    ''' </summary>
    Dim SASMInstructions() As String = New String() {"LOOP_", "ENDLOOP_", "REPEAT_", "UNTIL_", "AND_", "ENDAND_", "OR_", "ENDOR_", "IF_", "ELSE_", "ENDIF_", "CONTINUE_", "BREAK_", "DO_", "WHILE_", "ENDWHILE_"}
    ''' <summary>
    ''' Each directive counts only when it is the first token of the listing text.
    ''' </summary>
    Dim ASMDirectives() As String = New String() {"__CONFIG", "LIST", "#include", "errorlevel"}
    Dim CodeLineNumber As Integer
    Dim LSTLineNumber As Integer
    Dim CurrentLineNumber As Integer
    Dim NextLineNumber As Integer
    Dim FunctionAddress As String
    Dim FindBoxOpen As Boolean = False
    Dim myUserInput As UserInput

#End Region

    Shared Sub Main()
        Application.Run(New QwikAddress)
    End Sub


    Private Sub Initialize()
        CodeList.AllowDrop = True
        InitializeVars()

        ' The SFR list comes from DeviceSFRs.txt and does not depend on the loaded listing. File
        ' number 1 is closed again before ParseCode reuses it.
        InitializeSFRData()

        InitializeHelp()

    End Sub

    Private Sub InitializeVars()
    End Sub

    ''' <summary>
    ''' Pass one reads the listing (1) with the source (2) to find the source column and collect
    ''' cblock variables. Pass two reads the listing (3) with the source (4) to pair each source
    ''' line with an address. Every exit closes all four numbers inside Try, because closing an
    ''' unopened number throws.
    ''' </summary>
    Private Sub ParseCode(ByVal CodeFileName As String)
        Dim LSTRowString As String
        Dim ASMRowString As String
        Dim AddressStart As Integer
        Dim SourceColumn As Integer
        Dim Instruction As String
        Dim LSTFileExists As Boolean = True
        Dim ASMFileExists As Boolean = True
        Dim SASMFileExists As Boolean = True
        Dim RowNumber As Integer
        Dim Size As Integer
        Dim SearchString As String
        Dim LabelText As String
        Dim VariableAddress As String
        Dim ReadFromSASM As Boolean = True
        Dim FirstLoopRun As Boolean = True
        Dim TestNum As Integer
        Dim InCblockArea As Boolean = False
        Dim FoundASMInstruction As Boolean = False
        Dim InstructionASMFound As Boolean = False
        Dim HitInstruction As Boolean = False
        Dim HitDirective As Boolean = False

        ' Resetting to a single empty slot stops a second load from appending to the first one.
        CodeArray = New String(0) {}
        CodeAddressArray = New String(0) {}
        CodeList.Items.Clear()
        VariableArray = New String(0) {}
        VariableAddressArray = New String(0) {}
        FunctionArray = New String(0) {}
        FunctionAddressArray = New String(0) {}
        Try
            FileOpen(1, CodeFileName, OpenMode.Input)

        Catch
            LSTFileExists = False
        End Try

        If LSTFileExists = False Then
            MsgBox("Error: unable to open .LST file.  Either the file does not exist or is in use by another program.")
            'return error message since unable to open .lst file
            Try
                FileClose(1)
            Catch

            End Try
            Try
                FileClose(2)
            Catch

            End Try
            Exit Sub
        End If
        ' This cuts the name so it ends at the dot, for example "prog.lst" becomes "prog.". If
        ' ".lst" is absent, InStr is 0, the result is empty, and the companion files are looked up
        ' by extension alone.
        CodeFileName = Strings.Left(CodeFileName, InStr(CodeFileName, ".lst", CompareMethod.Text))
        Try
            ' A .sasm file is preferred, and .asm is tried only when it fails.
            FileOpen(2, CodeFileName & "sasm", OpenMode.Input)
        Catch
            SASMFileExists = False

            Try
                FileOpen(2, CodeFileName & "ASM", OpenMode.Input)
            Catch

                ASMFileExists = False
            End Try

        End Try
        If SASMFileExists = False And ASMFileExists = False Then
            Try
                FileClose(1)

            Catch

            End Try
            Try
                FileClose(2)
            Catch

            End Try
            MsgBox("Error: was unable to find " & CodeFileName & "sasm or " & CodeFileName & "asm")
            'return error message since unable to open .sasm or .asm file
            Exit Sub
        End If

        'Read through lst file until hit start of assembly code

        'After open files, find start line.  To find, know that the
        'first line of the sasm/asm file will be a comment.  First column
        'of this line will be marked.  The comment line after that will be
        'read and indexed into the lst file.  This will be used as the
        'starting line
        ReadFromSASM = True
        RowNumber = 0
        While EOF(1) = False
            'Get next line from file
            Try
                ASMRowString = LineInput(2)
            Catch

            End Try
            'If first time in loop, need to find first uncommented line.
            If ReadFromSASM = FirstLoopRun Then
                If Trim(ASMRowString).Length > 0 Then

                    ' The first non-blank source line must start with ";" in column 1. Its text is
                    ' the anchor searched for in the listing.
                    If ASMRowString(0) = ";" Then
                        'Found a comment - make sure it is the first column
                        GoTo INDEXINFILE
                    Else
                        'found a character other than a ; in the first column
                        'Spec states comment char is to be in the first column
                        'This line marks the start of assy code and needs a comment char in the first column
                        MsgBox("QwikAddress requires that the first column of the first line of the .asm/.sasm file start a comment.")
                        Try
                            FileClose(1)

                        Catch

                        End Try
                        Try
                            FileClose(2)
                        Catch

                        End Try
                        Try
                            FileClose(3)
                        Catch

                        End Try
                        Try
                            FileClose(4)
                        Catch

                        End Try
                        'return error message since unable to open .lst file
                        Exit Sub
                    End If

ADVANCEFILE:
                    'something was searched for, but didn't find it through the end of the file
                    If EOF(1) = True Then
                        'if advanced file is at the end of file, exit sub
                        MsgBox("Eror: unexpected end of file")

                        Try
                            FileClose(1)

                        Catch

                        End Try
                        Try
                            FileClose(2)
                        Catch

                        End Try
                        Try
                            FileClose(3)
                        Catch

                        End Try
                        Try
                            FileClose(4)
                        Catch

                        End Try
                        Exit Sub
                    Else
                        ' if not at the end of the file, advanced the file by one row 
                        LSTRowString = LineInput(1)

                    End If

                    'previously read row from the asm/sasm file.  Checks if the just-read .lst row is the same as the previously read row.  If not, advance lst file
INDEXINFILE:
                    ' The anchor only has to appear in the listing row as a substring, after the
                    ' source line is trimmed.
                    If InStr(LSTRowString, Trim(ASMRowString)) = 0 Then
                        GoTo ADVANCEFILE
                    Else
                        'search for expected line number in INDEX row
                        'Set rowstring to first start col in LST file
                        AddressStart = InStr(LSTRowString, "0", CompareMethod.Text)
                        ' The position of ";" in the anchor row is the column where source text
                        ' starts in every listing row. Both passes slice rows from this column.
                        SourceColumn = InStr(LSTRowString, ";", CompareMethod.Text)

                        ' Example: for the row "   00005 ;hdr", the first "0" is at 4 and ";" is
                        ' at 10. Size is 10-4-1=5, Mid gives "00005", and NextLineNumber becomes
                        ' 6.
                        Size = (SourceColumn - AddressStart - 1)

                        ' If the field is not a number, ReadFromSASM stays True and the anchor
                        ' search goes on with the next source line.
                        If IsNumeric(Mid(LSTRowString, AddressStart, Size)) = True Then
                            NextLineNumber = CInt(Mid(LSTRowString, AddressStart, Size)) + 1
                            ' From here on, the loop scans the rest of the listing for cblock
                            ' variables.
                            ReadFromSASM = False
                        Else
                            MsgBox("Error parsing LST file: expected line number not a number")
                        End If


                    End If
                End If
            Else
                'parse uncommented lines
                LSTRowString = LineInput(1)
                VariableAddress = LSTRowString
                If LSTRowString.Length - SourceColumn > 0 Then
                    If InStr(LSTRowString, ";", CompareMethod.Text) > 0 Then
                        LSTRowString = Strings.Left(LSTRowString, InStr(LSTRowString, ";", CompareMethod.Text) - 1)
                    End If
                    If LSTRowString.Length - SourceColumn > 0 Then
                        ' Right(s, len-col+1) keeps the text from column col to the end. With a
                        ' length of 20 and col 10, that is the 11 characters at 10..20.
                        LSTRowString = Strings.Right(LSTRowString, LSTRowString.Length - SourceColumn + 1)
                        LSTRowString = Trim(LSTRowString)

                        VariableAddress = Trim(VariableAddress)
                        ' VariableAddress becomes the first field of the row plus its trailing
                        ' space; trimmed, it is the variable's address, for example "00000020".
                        VariableAddress = Strings.Left(VariableAddress, InStr(VariableAddress, " "))
                    End If
                    'Check if cblock row before flag check to add to variable array
                    If InCblockArea = True Then
                        'check for a cblock ending
                        If InStr(LCase(LSTRowString), "endc", CompareMethod.Text) > 0 Then
                            ' endc is tested before recording, so the endc row never becomes a
                            ' variable. Any row that contains "endc" ends the area.
                            InCblockArea = False
                            GoTo CBLOCKENDED
                        End If
                        If InStr(LSTRowString, ";", CompareMethod.Text) > 0 Then
                            LSTRowString = Strings.Left(LSTRowString, InStr(LSTRowString, ";", CompareMethod.Text))
                            LSTRowString = Trim(LSTRowString)
                            If LSTRowString.Length > 0 Then
                                AddVariable(LSTRowString, Trim(VariableAddress))
                            End If

                        ElseIf Trim(LSTRowString).Length > 0 Then
                            'if comment adding code, add only item on line
                            AddVariable(Trim(LSTRowString), Trim(VariableAddress))
                        End If
CBLOCKENDED:
                        GoTo LASTROWPROCESSED
                    Else
                        'check for start of cblock
                        If (InStr(LCase(LSTRowString), "cblock", CompareMethod.Text) > 0) Then
                            InCblockArea = True
                            GoTo LASTROWPROCESSED
                        End If
                    End If

                End If

            End If

LASTROWPROCESSED:
            RowNumber = RowNumber + 1

        End While
        ' Both files are closed so the second pass can reopen them as 3 and 4 and read from the
        ' top.
        FileClose(1)
        FileClose(2)
        'Parse through the SASM file

        CodeFileName = CodeFileName + "LST"

        Try

            FileOpen(3, CodeFileName, OpenMode.Input)


        Catch
            LSTFileExists = False

        End Try

        If LSTFileExists = False Then
            'return error message since unable to open .lst file
            MsgBox("Error: unable to open .LST file.  Either the file does not exist or is in use by another program.")
            Try
                FileClose(1)
            Catch

            End Try
            Try
                FileClose(2)
            Catch

            End Try
            Try
                FileClose(3)
            Catch

            End Try
            Try
                FileClose(4)
            Catch

            End Try

            Exit Sub
        End If
        ' The name is cut back to end at the dot before the source extension is added.
        CodeFileName = Strings.Left(CodeFileName, InStr(CodeFileName, ".lst", CompareMethod.Text))
        Try
            FileOpen(4, CodeFileName & "sasm", OpenMode.Input)

        Catch
            SASMFileExists = False
            Try
                FileOpen(4, CodeFileName & "ASM", OpenMode.Input)
            Catch

                ASMFileExists = False
            End Try

        End Try

        RowNumber = 0
        SearchString = ""
        While EOF(4) = False
            FoundASMInstruction = False
            HitDirective = False
            InstructionASMFound = False
            HitInstruction = False
            ASMRowString = LineInput(4)

            If Trim(ASMRowString).Length = 0 Then
                'if blank line, add the blank row
                AddCodeLine(ASMRowString, "N/A")
            ElseIf Trim(ASMRowString)(0) = ";" Then
                'if comment line, add the comment row
                AddCodeLine(ASMRowString, "N/A")
            ElseIf InStr(LCase(Split(ASMRowString, ";")(0)), "macro", CompareMethod.Text) > 0 Then
                'macros are shown for reference at the top of the file
                'do not have addresses, so nothing is shown in address array
                While InStr(LCase(ASMRowString), "endm", CompareMethod.Text) = 0
                    ' A macro block is copied up to the line that contains "endm". The listing is
                    ' not advanced here, and the search below skips its listing rows.
                    AddCodeLine(ASMRowString, "N/A")
                    ASMRowString = LineInput(4)
                End While
                AddCodeLine(ASMRowString, "N/A")

            ElseIf InStr(LCase(Split(ASMRowString, ";")(0)), "cblock", CompareMethod.Text) > 0 Then
                'cblocks are shown for reference at the top of the file
                'do not have addresses, so nothing is shown in address array
                While InStr(LCase(ASMRowString), "endc", CompareMethod.Text) = 0
                    AddCodeLine(ASMRowString, "N/A")
                    ASMRowString = LineInput(4)
                End While
                AddCodeLine(ASMRowString, "N/A")

            Else
                'Need to check if this row is an Macro Equate
                'an equate, all columns have whitespace between them

                If InStr(LCase(ASMRowString), "equ", CompareMethod.Text) > 0 Then
                    'Need to check equate - does equate have column whitespace?
                    'Check if string has the word "equ" in it.  If not, don't check for column spacing between tabs
                    'remove any tab characters
                    Dim Chars() As Char = ASMRowString.ToCharArray
                    ' Tabs are turned into spaces so that a tab-separated equate still matches "
                    ' equ ". Equates get no address and do not advance the listing.
                    For i As Integer = 0 To ASMRowString.Length - 1
                        If Chars(i) = vbTab Then
                            Chars(i) = " "
                        End If
                    Next
                    If InStr(LCase(Split(New String(Chars), ";")(0)), " equ ", CompareMethod.Text) > 0 Then
                        AddCodeLine(ASMRowString, "N/A")
                        Continue While
                    End If
                End If

                ' A keyword counts only when a space or tab comes right before it. InStr is
                ' 1-based, so the character before a hit at p sits at index p-2. For "\tIF_ x", p
                ' is 2 and index 0 holds the tab. This check stops "LOOP_" matching inside
                ' "ENDLOOP_" and "IF_" matching inside "ENDIF_", so the loop moves on to the
                ' longer keyword.
                For TestNum = 0 To SASMInstructions.Length - 1

                    If InStr(ASMRowString, SASMInstructions(TestNum), CompareMethod.Text) > 1 Then
                        If ASMRowString(InStr(ASMRowString, SASMInstructions(TestNum), CompareMethod.Text) - 2) = " " Or ASMRowString(InStr(ASMRowString, SASMInstructions(TestNum), CompareMethod.Text) - 2) = vbTab Then
                            FoundASMInstruction = True
                            Instruction = SASMInstructions(TestNum)
                            Exit For
                        End If
                    End If
                Next

                'if asm instruction found in row, need to advance to where it is in the corresponding file.
                If FoundASMInstruction = True Then
                    ' For a structured keyword, the listing is moved to the row that holds it. The
                    ' address is then taken from the row after that one.
                    Try
                        LSTRowString = LineInput(3)
                        While InStr(LSTRowString, Instruction, CompareMethod.Text) = 0
                            LSTRowString = LineInput(3)
                        End While
                        LSTRowString = LineInput(3)
                    Catch
                        GoTo ENDFILE
                    End Try
                    If ASMRowString.Length > 0 Then
                        ' A label line has a non-blank column 1 in the source and a non-space
                        ' first character in the listing. Its first token is recorded as a
                        ' function at the listing row's first six characters.
                        If ASMRowString(0) <> " " And ASMRowString(0) <> vbTab And LSTRowString(0) <> " " Then

                            LabelText = Strings.Right(LSTRowString, LSTRowString.Length - SourceColumn + 1)
                            If InStr(LabelText, " ", CompareMethod.Text) > 0 Then

                                AddFunction(Strings.Left(LabelText, InStr(LabelText, " ", CompareMethod.Text) - 1), Strings.Left(LSTRowString, 6))

                            Else
                                AddFunction(Trim(LabelText), Strings.Left(LSTRowString, 6))
                            End If

                        End If
                    End If

                    AddCodeLine(ASMRowString, Strings.Left(LSTRowString, 6))
                    FoundASMInstruction = False
                Else
                    TestNum = 0


                    'advance file until row that matches SASM row is found

                    While StrCompNoWhite(ASMRowString, SearchString) = False Or (HitDirective = True)
                        ' Listing rows are read until one matches the source line with all spaces
                        ' and tabs ignored. Only the text from column SourceColumn onward is
                        ' compared. SearchString keeps its value between source lines, so a row
                        ' that already matches is not read again.
                        Try
                            LSTRowString = LineInput(3)

                            SearchString = LSTRowString
                        Catch
                            ' When the listing runs out, the code jumps to ENDFILE. Lines
                            ' collected so far are still shown, and handles 3 and 4 are closed by
                            ' the trailing Try blocks.
                            MsgBox("Exiting sub: somethings wrong" & vbCrLf & "LSTRowString = " & LSTRowString.ToString & vbCrLf & "ASMRowString = " & ASMRowString.ToString)

                            GoTo ENDFILE
                        End Try
                        If (SearchString.Length) - SourceColumn + 1 >= 0 Then
                            SearchString = Trim(Strings.Right(SearchString, SearchString.Length - SourceColumn + 1))
                        End If

                        If TestNum > 10 Then
                            'error - could not find line
                        End If
                        TestNum = TestNum + 1
                    End While
                    'now that searchstring is found, or left side of ASM code (and right hand side has an address), next step is to check that search string is a
                    'a data directive.  data directive is either an asm directive, an asm instruction, or an asm equate

                    'first, strip off any comments before testing data directive
                    If InStr(SearchString, ";", CompareMethod.Text) > 0 Then
                        ' Comments are removed first so that a directive word inside a comment
                        ' does not count.
                        SearchString = Strings.Left(SearchString, InStr(SearchString, ";", CompareMethod.Text) - 1)
                    End If

                    If Trim(SearchString).Length <> 0 Then
                        ' A directive counts only as the first token. A hit inside a longer word
                        ' fails the equality test below. The token kept there still has its
                        ' trailing space, which that test trims off.
                        For Each ASMItem As String In ASMDirectives
                            'strip comments before searching for directive
                            If InStr(SearchString, ASMItem, CompareMethod.Text) > 0 Then
                                'found a ASM directive
                                'remove any leading spaces
                                SearchString = Trim(SearchString)
                                If InStr(SearchString, " ", CompareMethod.Text) > 0 Then
                                    SearchString = Strings.Left(SearchString, InStr(SearchString, " ", CompareMethod.Text))
                                End If
                                If LCase(Trim(SearchString)) = LCase(Trim(ASMItem)) Then
                                    HitDirective = True
                                    Exit For
                                End If

                            End If

                        Next
                        ' A matched row that starts with a space carries no address. The listing
                        ' is read on, skipping empty rows, until a row has text in column 1, and
                        ' that row supplies the address.
                        If HitDirective = False And LSTRowString.Length > 0 Then

                            'must check for Variables that may be a named equate here
                            While LSTRowString(0) = " "
                                Try
                                    LSTRowString = LineInput(3)
                                    While LSTRowString.Length = 0
                                        LSTRowString = LineInput(3)
                                    End While
                                    SearchString = LSTRowString
                                Catch
                                    GoTo ENDFILE
                                End Try
                                If (SearchString.Length) - SourceColumn + 1 >= 0 Then
                                    SearchString = Trim(Strings.Right(SearchString, SearchString.Length - SourceColumn + 1))

                                End If

                            End While

                        ElseIf HitDirective = True And LSTRowString.Length > 0 Then
                        End If
                    End If

                    If ASMRowString.Length > 0 Then
                        If ASMRowString(0) <> " " And ASMRowString(0) <> vbTab And LSTRowString(0) <> " " Then

                            LabelText = Replace(ASMRowString, vbTab, " ")
                            If InStr(LabelText, " ", CompareMethod.Text) > 0 Then

                                AddFunction(Strings.Left(LabelText, InStr(LabelText, " ", CompareMethod.Text) - 1), Strings.Left(LSTRowString, 6))

                            Else
                                AddFunction(Trim(LabelText), Strings.Left(LSTRowString, 6))

                            End If

                        End If

                    End If

                    AddCodeLine(ASMRowString, Strings.Left(LSTRowString, 6))

                End If

                RowNumber = RowNumber + 1
            End If

        End While
        FileClose(3)
        FileClose(4)
ENDFILE:



        ' The list box is filled only after both passes. That keeps CodeList index i equal to
        ' index i of CodeArray and CodeAddressArray, which the selection handlers depend on.
        For RowNumber = 0 To CodeArray.Length - 1
            CodeList.Items.Add(CodeArray(RowNumber))

        Next
        MakeDataTables()
        ' Find by address is enabled only once a listing is loaded.
        MenuItem5.Enabled = True

        Try

            FileClose(1)

        Catch
        End Try
        Try
            FileClose(2)
        Catch
        End Try
        Try
            FileClose(3)
        Catch
        End Try
        Try
            FileClose(4)
        Catch
        End Try

    End Sub

    Public Sub myFindAddress(ByVal Address As String)
        Dim LineFound As Integer
        Dim BestOffsetLine As Integer
        Dim TestString As String
        Dim BestOffset As String = "00000"

        ' The "&H" prefix makes IsNumeric and CInt read the text as hex. Rows holding "N/A" fail
        ' this test and are skipped.
        If IsNumeric("&H" & Address) = False Then
            MsgBox("Not a valid address input.  Input only the hex characters for the address.  Ex: 0A02")
            Exit Sub
        End If

        ' LineFound counts every entry, including "N/A" ones, so it stays equal to the CodeList
        ' index.
        For Each TestString In CodeAddressArray
            If TestString.Length > 0 Then
                If IsNumeric("&H" & TestString) = True Then

                    If CInt("&H" & TestString) = CInt("&H" & Address) Then

                        CodeList.SelectedIndex = LineFound
                        TabControl.SelectedIndex = 0
                        myUserInput.Close()
                        Try
                            FileClose(1)

                        Catch
                        End Try
                        Try
                            FileClose(2)
                        Catch
                        End Try
                        Try
                            FileClose(3)
                        Catch
                        End Try
                        Try
                            FileClose(4)
                        Catch
                        End Try

                        Exit Sub
                    ElseIf (CInt("&H" & TestString) < CInt("&H" & Address)) AndAlso CInt("&H" & TestString) > CInt("&H" & BestOffset) Then
                        BestOffset = TestString
                        BestOffsetLine = LineFound
                    End If
                End If
            End If
            LineFound = LineFound + 1
        Next
        CodeList.SelectedIndex = BestOffsetLine
        TabControl.SelectedIndex = 0
        myUserInput.Close()

    End Sub


    ''' <summary>
    ''' The relative path is resolved against the current working directory.
    ''' </summary>
    Private Sub InitializeHelp()
        Dim FileExists As Boolean = True
        Try
            HelpTextBox.LoadFile("Help.rtf", RichTextBoxStreamType.RichText)
        Catch ex As Exception
            MsgBox(ex.ToString)
            HelpTextBox.Text = "Unable to find help file."

        End Try
    End Sub

    ''' <summary>
    ''' Input reads comma- or line-separated fields. The first field must be "device=Name" and the
    ''' rest "NAME=ADDR". FileOpen is not wrapped, so a missing DeviceSFRs.txt throws out of the
    ''' constructor.
    ''' </summary>
    Private Sub InitializeSFRData()
        Dim DeviceData As String
        Dim RowNumber As Integer
        Dim EqualLoc As Integer
        FileOpen(1, "DeviceSFRs.txt", OpenMode.Input)
        CodeList.Items.Clear()

        RowNumber = 0
        Do Until EOF(1)
            If RowNumber = 0 Then
                Input(1, DeviceData)
                EqualLoc = InStr(DeviceData, "=", CompareMethod.Text)
                If Strings.Left(DeviceData, EqualLoc - 1) = "device" Then
                    ' This takes the text after "=". For "device=ABC", the length is 10 and "=" is
                    ' at 7, giving "ABC".
                    DeviceName = Strings.Right(DeviceData, DeviceData.Length - EqualLoc)
                    DataGrid2.CaptionText = DataGrid2.CaptionText & " - " & DeviceName
                End If
            Else
                Input(1, DeviceData)
                EqualLoc = InStr(DeviceData, "=", CompareMethod.Text)
                ' A field without "=" gives EqualLoc 0, so Left gets a length of -1 and throws.
                AddSFR(Strings.Left(DeviceData, EqualLoc - 1), Strings.Right(DeviceData, DeviceData.Length - EqualLoc))

            End If
            RowNumber = RowNumber + 1
        Loop
        FileClose(1)
        MakeSFRTable()
        BindSFRDataGrid()
    End Sub

    ''' <summary>
    ''' Spaces and tabs are removed from both strings before comparing. For example, "MOVF  x,W" and
    ''' "MOVF x , W" both become "MOVFx,W" and compare True.
    ''' </summary>
    Private Function StrCompNoWhite(ByVal InputString1 As String, ByVal InputString2 As String) As Boolean
        'input ; "test.insert	a," ; "temp.insert a,"
        'output True ; False
        Dim k As Integer
        Dim Chars1() As Char = InputString1.ToCharArray
        Dim Chars2() As Char = InputString2.ToCharArray

        'remove any tab characters

        'Do string replacement on copy of ASMRowString variable to remove tabs
        For k = 0 To InputString1.Length - 1
            If Chars1(k) = vbTab Then
                Chars1(k) = " "
            End If
        Next

        InputString1 = New String(Chars1)
        For k = 0 To InputString2.Length - 1
            If Chars2(k) = vbTab Then
                Chars2(k) = " "
            End If
        Next
        InputString2 = New String(Chars2)
        'Trim white space
        InputString1 = Trim(InputString1)
        InputString2 = Trim(InputString2)

        'need to compare strings without whitespace - strip out whitespace by building string of characters without " "
        Dim StringNoWhite1 As String = ""
        Dim StringNoWhite2 As String = ""

        ' Each pass appends the text before the first space, then drops that text and the
        ' whitespace after it.
        While InStr(InputString1, " ", CompareMethod.Text) <> 0
            StringNoWhite1 = StringNoWhite1 & (Strings.Left(InputString1, InStr(InputString1, " ", CompareMethod.Text) - 1))
            InputString1 = Trim(Strings.Right(InputString1, InputString1.Length - InStr(InputString1, " ", CompareMethod.Text)))
        End While
        StringNoWhite1 = StringNoWhite1 & InputString1
        While InStr(InputString2, " ", CompareMethod.Text) <> 0
            StringNoWhite2 = StringNoWhite2 & (Strings.Left(InputString2, InStr(InputString2, " ", CompareMethod.Text) - 1))
            InputString2 = Trim(Strings.Right(InputString2, InputString2.Length - InStr(InputString2, " ", CompareMethod.Text)))
        End While
        StringNoWhite2 = StringNoWhite2 & InputString2
        If Trim(StringNoWhite1) = Trim(StringNoWhite2) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Both parallel arrays start with one empty slot, and an empty slot 0 means the list is empty.
    ''' The first call fills slot 0. Later calls grow both arrays by one with ReDim Preserve and
    ''' write the last slot, which keeps their lengths equal. If the first stored value is empty
    ''' text, the next call overwrites it. AddSFR, AddFunction, AddMacro and AddCodeLine follow the
    ''' same rule.
    ''' </summary>
    Private Sub AddVariable(ByVal VariableName As String, ByVal VariableAddress As String)
        If VariableArray(0) <> "" Then
            ReDim Preserve VariableArray(VariableArray.GetLength(0))
            ReDim Preserve VariableAddressArray(VariableAddressArray.GetLength(0))

        End If
        VariableArray(VariableArray.GetLength(0) - 1) = VariableName
        VariableAddressArray(VariableAddressArray.GetLength(0) - 1) = VariableAddress

    End Sub

    Private Sub AddSFR(ByVal SFRName As String, ByVal SFRAddress As String)
        If SFRArray(0) <> "" Then
            ReDim Preserve SFRArray(SFRArray.GetLength(0))
            ReDim Preserve SFRAddressArray(SFRAddressArray.GetLength(0))

        End If
        SFRArray(SFRArray.GetLength(0) - 1) = SFRName
        SFRAddressArray(SFRAddressArray.GetLength(0) - 1) = SFRAddress

    End Sub

    Private Sub AddFunction(ByVal FunctionName As String, ByVal FunctionAddress As String)
        If FunctionArray(0) <> "" Then
            ReDim Preserve FunctionArray(FunctionArray.GetLength(0))
            ReDim Preserve FunctionAddressArray(FunctionAddressArray.GetLength(0))

        End If
        FunctionArray(FunctionArray.GetLength(0) - 1) = FunctionName
        FunctionAddressArray(FunctionAddressArray.GetLength(0) - 1) = FunctionAddress

    End Sub
    Private Sub AddMacro(ByVal MacroName As String, ByVal MacroAddress As String)
        If MacroArray(0) <> "" Then
            ReDim Preserve MacroArray(MacroArray.GetLength(0))
            ReDim Preserve MacroAddressArray(MacroAddressArray.GetLength(0))

        End If
        MacroArray(MacroArray.GetLength(0) - 1) = MacroName
        MacroAddressArray(MacroAddressArray.GetLength(0) - 1) = MacroAddress

    End Sub
    Private Sub AddCodeLine(ByVal CodeLine As String, ByVal Address As String)
        If CodeArray(0) <> "" Then
            ReDim Preserve CodeArray(CodeArray.GetLength(0))
            ReDim Preserve CodeAddressArray(CodeAddressArray.GetLength(0))
        End If
        CodeArray(CodeArray.GetLength(0) - 1) = CodeLine
        CodeAddressArray(CodeAddressArray.GetLength(0) - 1) = Address
    End Sub

    Private Sub MakeDataTables()
        MakeFunctionTable()
        MakeVariableTable()
        BindToDataGrid()
    End Sub

    ''' <summary>
    ''' The Name column is Unique, so a repeated name makes Rows.Add throw ConstraintException;
    ''' variables may share an address. With nothing added, the table still gets one row with empty
    ''' text, from the initial slot.
    ''' </summary>
    Private Sub MakeVariableTable()
        Dim nVariable As Integer
        Dim DataTable1 As DataTable = New DataTable("Variables")

        'Create new data set
        Dim Col1 As DataColumn = New DataColumn()

        'Create a column in the Data Table collection
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Name"
        Col1.Caption = "Name"
        Col1.ReadOnly = True
        Col1.AutoIncrement = False
        Col1.Unique = True
        DataTable1.Columns.Add(Col1)

        Col1 = New DataColumn()
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Address"
        Col1.AutoIncrement = False
        Col1.ReadOnly = False
        Col1.Unique = False
        DataTable1.Columns.Add(Col1)

        VariableSet = New DataSet
        VariableSet.Tables.Add(DataTable1)
        Dim Row1 As DataRow

        'Fill the "Variables" data table with data then add 2 columns
        For nVariable = 0 To VariableArray.GetLength(0) - 1
            Row1 = DataTable1.NewRow
            Row1("Name") = VariableArray(nVariable)
            Row1("Address") = VariableAddressArray(nVariable)
            DataTable1.Rows.Add(Row1)
        Next nVariable

    End Sub
    Private Sub MakeSFRTable()
        Dim nVariable As Integer
        Dim DataTable1 As DataTable = New DataTable("SFRs")

        'Create new data set
        Dim Col1 As DataColumn = New DataColumn()

        'Create a column in the Data Table collection
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Name"
        Col1.Caption = "Name"
        Col1.ReadOnly = True
        Col1.AutoIncrement = False
        Col1.Unique = True
        DataTable1.Columns.Add(Col1)

        Col1 = New DataColumn()
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Address"
        Col1.AutoIncrement = False
        Col1.ReadOnly = False
        Col1.Unique = True
        DataTable1.Columns.Add(Col1)

        SFRDataSet = New DataSet
        SFRDataSet.Tables.Add(DataTable1)
        Dim Row1 As DataRow

        'Fill the "Variables" data table with data then add 2 columns
        For nVariable = 0 To SFRArray.GetLength(0) - 1
            Row1 = DataTable1.NewRow
            Row1("Name") = SFRArray(nVariable)
            Row1("Address") = SFRAddressArray(nVariable)
            DataTable1.Rows.Add(Row1)
        Next nVariable

    End Sub

    Private Sub MakeFunctionTable()
        Dim nVariable As Integer
        Dim DataTable1 As DataTable = New DataTable("Functions")

        'Create new data set
        Dim Col1 As DataColumn = New DataColumn()

        'Create a column in the Data Table collection
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Name"
        Col1.Caption = "Name"
        Col1.ReadOnly = True
        Col1.AutoIncrement = False
        Col1.Unique = True
        DataTable1.Columns.Add(Col1)

        Col1 = New DataColumn()
        Col1.DataType = System.Type.GetType("System.String")
        Col1.ColumnName = "Address"
        Col1.AutoIncrement = False
        Col1.ReadOnly = False
        Col1.Unique = False
        DataTable1.Columns.Add(Col1)

        FunctionSet = New DataSet
        FunctionSet.Tables.Add(DataTable1)
        Dim Row1 As DataRow

        'Fill the "Variables" data table with data then add 2 columns
        For nVariable = 0 To FunctionArray.GetLength(0) - 1
            Row1 = DataTable1.NewRow
            Row1("Name") = FunctionArray(nVariable)
            Row1("Address") = FunctionAddressArray(nVariable)
            DataTable1.Rows.Add(Row1)
        Next nVariable

        DataGrid3.SetDataBinding(FunctionSet, "Functions")

    End Sub

    Private Sub BindToDataGrid()
        'Bind the data grid to the data view
        DataGrid1.SetDataBinding(VariableSet, "Variables")

    End Sub

    Private Sub BindSFRDataGrid()
        'Bind the data grid to the data view
        DataGrid2.SetDataBinding(SFRDataSet, "SFRs")

    End Sub

    Private Sub QwikAddress_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TabControl.Width = Me.Width - 10
        TabControl.Height = Me.Height - 60
        CodeList.Width = TabControl.Width - 10
        CodeList.Height = TabControl.Height - 60
        DataGrid1.Height = TabControl.Height - 40
        DataGrid2.Height = TabControl.Height - 40
        DataGrid1.Location = New Point(0, 0)
        ' With Option Strict off, "/" yields a Double that is rounded to even on assignment. A
        ' width of 553 gives 276.5, which becomes 276.
        DataGrid2.Location = New Point(TabControl.Width / 2, 0)
        DataGrid1.Width = TabControl.Width / 2 - 5
        DataGrid2.Width = TabControl.Width / 2 - 5
        DataGrid3.Width = TabControl.Width - 10
        DataGrid3.Height = TabControl.Height - 40
        HelpTextBox.Height = TabControl.Height - 40
        HelpTextBox.Width = TabControl.Width - 10
    End Sub

    Private Sub MyBase_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop, CodeList.DragDrop
        Try
            ' Handle FileDrop data.
            Dim CodeFileName As String = e.Data.GetData(DataFormats.FileDrop)(0)
            'check if file is a .lst file
            If LCase(Strings.Right(CodeFileName, 4)) <> ".lst" Then
                MsgBox("Error: The dropped file was not an .LST file." & vbCrLf & "Please Drop a .LST file into the box.")
                Exit Sub
            End If
            ParseCode(CodeFileName)

        Catch ex As Exception
            ' Any exception from ParseCode that escapes it ends up in this generic message.
            MessageBox.Show("Error Doing Drag/Drop")
        End Try

    End Sub

    Private Sub MyBase_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter, CodeList.DragEnter

        ' Ensure that the list contains files by checking for the Filedrop format.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Allow files to be copied.

            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub DataGrid3_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.DoubleClick
        'Double clicked getting address from grid
        Dim temp As String
        ' Column 1 is Address. After the For Each loop, temp holds the matching entry, or the last
        ' one if none matched. The first code line with identical address text is selected.
        FunctionAddress = DataGrid3.Item(DataGrid3.CurrentRowIndex, 1)

        Dim TestNum As Integer = 0
        For Each temp In FunctionAddressArray
            If temp = FunctionAddress Then
                Exit For
            Else
                TestNum = TestNum + 1
            End If
        Next
        For TestNum = 0 To CodeAddressArray.Length - 1
            If temp = CodeAddressArray(TestNum) Then
                CodeList.SelectedIndex = TestNum
                CodeList.Select()

                TabControl.SelectedIndex = 0
                Exit Sub
            End If

        Next
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        VariableArray = New String(0) {}
        VariableAddressArray = New String(0) {}
        MakeDataTables()
        Dim i As Integer
        For i = 0 To VariableArray.GetLength(0) - 1

        Next
    End Sub
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        If OpenFile.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        ParseCode(OpenFile.FileName)
    End Sub


    Private Sub CodeList_DblClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeList.DoubleClick
        'when double code line clicked, put address in status bar
        Try
            ' With no selection, the index is -1 and the lookup throws. The empty Catch leaves the
            ' status bar unchanged.
            StatusBar1.Text = "Address = " & CodeAddressArray(CodeList.SelectedIndex)

        Catch

        End Try
    End Sub

    Private Sub CodeList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodeList.SelectedIndexChanged
        ' Any selection change, including ones made by the find code, updates the status bar.
        CodeList_DblClick(sender, e)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' The flag blocks a second input box and stays True until CloseFindBox runs.
        If FindBoxOpen = False Then
            myUserInput = New UserInput
            FindBoxOpen = True
            myUserInput.UserInputBox(Me, "Find from address", "Address:", "Find", "Cancel", FromAddress)
        End If
    End Sub
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        If FindBoxOpen = False Then
            myUserInput = New UserInput
            FindBoxOpen = True
            myUserInput.UserInputBox(Me, "Find text", "Text:", "Find", "Cancel", FindText)
        End If
    End Sub

    Public Sub CloseFindBox()
        FindBoxOpen = False

    End Sub
End Class
