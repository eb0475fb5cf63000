''' <summary>
''' Drives the find-from-address box, opened by Menu(1, 1), against prog.LST. The Find helper types
''' into the box and clicks its OK button, so each check passes through UserInput's handler to the
''' owner's myFindAddress. The tests expect at most one box at a time. Text that is not an address
''' should give a message and leave the box open, while a match should select a line and close the
''' box.
''' </summary>
Public Class FindTests

    Private Shared Sub Find(ByVal Box As UserInput, ByVal Address As String)
        Box.Controls.Find("InputTextBox", False)(0).Text = Address
        CType(Box.Controls.Find("OkButton", False)(0), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub FromAddressSelectsTheLineOrTheNearestLowerOne()
        Using App As New Ui
            App.Open(Ui.Data("prog.LST"))
            App.Menu(1, 1).PerformClick()
            Assert.Single(App.FindBoxes())
            ' A second click while the box is open must leave exactly one box.
            App.Menu(1, 1).PerformClick()
            Dim Box As UserInput = Assert.Single(App.FindBoxes())
            Assert.Equal("Find from address", Box.Text)

            ' Text that is not hex gives one message and keeps the very same box open.
            Find(Box, "xyz")
            Assert.Single(App.Messages)
            Assert.Same(Box, Assert.Single(App.FindBoxes()))

            Find(Box, "4")
            Assert.Equal("wait    decfsz ticks, F", App.CodeList.SelectedItem)
            Assert.Equal("Address = 000004", App.Status)
            Assert.Empty(App.FindBoxes())

            App.Menu(1, 1).PerformClick()
            ' No line starts at 0C (the goto at 00000A runs to 00000E), so the expected selection
            ' is the nearest lower address, 00000A.
            Find(Assert.Single(App.FindBoxes()), "0C")
            Assert.Equal("done    goto init", App.CodeList.SelectedItem)
            Assert.Empty(App.FindBoxes())
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesTheBoxAndTheNextF4OpensANewOne()
        Using App As New Ui
            App.Open(Ui.Data("prog.LST"))
            App.Menu(1, 1).PerformClick()
            CType(Assert.Single(App.FindBoxes()).Controls.Find("CancelInputButton", False)(0), Button).PerformClick()
            Assert.Empty(App.FindBoxes())
            App.Menu(1, 1).PerformClick()
            Assert.Single(App.FindBoxes())
        End Using
    End Sub

End Class
