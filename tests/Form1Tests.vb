Imports System.IO
Imports Xunit

' Drives Form1 as the program shows it: buttons through Panel1's Controls, menus through
' MainMenuStrip, and dialogs answered by a timer while they are open.
Public Class Form1Tests

    ''' <summary>
    ''' Every test reads the board through this one call, so a board rebuilt by a menu action is
    ''' seen on the next call and stale buttons are not.
    ''' </summary>
    Private Shared Function Grid(ByVal form As Form1) As List(Of Button)
        Return form.Controls("Panel1").Controls.OfType(Of Button)().ToList()
    End Function

    ' x and y count from 0, left to right and top to bottom.
    Private Shared Function Cell(ByVal form As Form1, ByVal x As Integer, ByVal y As Integer) As Button
        ' Cells sit on a 28-pixel pitch with a 4-pixel margin, so (2, 3) is the button at (60,
        ' 88); Single throws when no button or more than one is there, which fails the test.
        Return Grid(form).Single(Function(b) b.Location = New Point(x * 28 + 4, y * 28 + 4))
    End Function

    Private Shared Function Word(ByVal form As Form1, ByVal x As Integer, ByVal y As Integer, ByVal dX As Integer, ByVal dY As Integer, ByVal length As Integer) As String
        ' Reads length letters from (x, y), stepping by (dX, dY); for example (4, 4, 0, -1, 5)
        ' reads the cells at y = 4, 3, 2, 1, 0.
        Return String.Concat(Enumerable.Range(0, length).Select(Function(i) Cell(form, x + dX * i, y + dY * i).Text))
    End Function

    ' Opens a Parameters menu item and, once its dialog of type T is shown, fills it and presses
    ' its AcceptButton, or its CancelButton.
    Private Shared Sub Answer(Of T As Form)(ByVal form As Form1, ByVal item As String, ByVal fill As Action(Of T), ByVal accept As Boolean)
        ' The timer is started before the menu click because that click does not return while the
        ' dialog is open; its ticks run while the dialog is shown and poll every 50 ms.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   ' Ticks that come before the dialog has opened do nothing, so
                                   ' polling simply continues.
                                   If dialog Is Nothing Then Return
                                   ' Stopping first keeps a later tick from filling and pressing
                                   ' the same dialog a second time.
                                   timer.Stop()
                                   fill(dialog)
                                   If accept Then dialog.AcceptButton.PerformClick() Else dialog.CancelButton.PerformClick()
                               End Sub
        timer.Start()
        CType(form.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems(item).PerformClick()
        ' Reached only after the dialog has closed, so the timer is no longer needed.
        timer.Dispose()
    End Sub

    Private Shared Sub SetText(ByVal dialog As Form, ByVal box As String, ByVal text As String)
        ' Find searches nested containers too; indexing (0) throws when no control has that name,
        ' so a misspelt box name fails loudly.
        dialog.Controls.Find(box, True)(0).Text = text
    End Sub

    <Fact>
    Public Sub StartDealsTenByTenLetters()
        Using form As New Form1
            form.Show()
            Assert.Equal("Buttons!", form.Text)
            Dim buttons = Grid(form)
            ' With no size chosen, the board is 10 by 10.
            Assert.Equal(100, buttons.Count)
            Assert.All(buttons, Sub(b) Assert.Matches("^[a-z]$", b.Text))
        End Using
    End Sub

    <Fact>
    Public Sub FourthClickWritesWordsOfTheFirstClickedLetter()
        ' The dictionary is read from the test's output folder and split on spaces and both
        ' line-ending characters.
        Dim words = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dictionary.txt")).Split(" "c, vbLf(0), vbCr(0))
        Using form As New Form1
            form.Show()
            ' Fixes the first clicked letter so the written words can be checked against words
            ' that begin with "b".
            Cell(form, 0, 0).Text = "b"
            Dim before = Grid(form).Select(Function(b) b.Text).ToList()
            Cell(form, 0, 0).PerformClick()
            Cell(form, 9, 9).PerformClick()
            Cell(form, 2, 7).PerformClick()
            ' The first three clicks must leave every letter unchanged.
            Assert.Equal(before, Grid(form).Select(Function(b) b.Text).ToList())

            ' From (4, 4) on a 10 by 10 board, rows 0 to 4 lie upward and rows 4 to 9 downward,
            ' and the same holds for columns.
            Cell(form, 4, 4).PerformClick()
            ' Up and left fit 5 letters, down and right 6.
            For Each d In {({0, -1, 5}), ({-1, 0, 5}), ({0, 1, 6}), ({1, 0, 6})}
                Dim written = Word(form, 4, 4, d(0), d(1), d(2))
                ' The written letters may run past the word, so the check is only that some "b"
                ' word is a prefix of them.
                Assert.Contains(words, Function(w) w.StartsWith("b") AndAlso written.StartsWith(w))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FirstClickWhitensTheClickedButtonsText()
        Using form As New Form1
            form.Show()
            ' Under 40 buttons no button is recoloured at random.
            Answer(Of sizeDialog)(form, "BoardSizeToolStripMenuItem", Sub(d) SetText(d, "tbX", "3"), True)
            Dim button = Cell(form, 2, 3)
            ' Black behind grey gives the fixed contrast that the expected colour below is worked
            ' from.
            button.BackColor = Color.FromArgb(0, 0, 0)
            button.ForeColor = Color.FromArgb(100, 100, 100)
            button.PerformClick()
            ' Contrast is 173 / 442, so 100 moves 155 * 0.39 toward 255.
            Assert.Equal(Color.FromArgb(161, 161, 161).ToArgb(), button.ForeColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BoardSizeOkDealsTheEnteredSizeAndCancelKeepsIt()
        Using form As New Form1
            form.Show()
            Answer(Of sizeDialog)(form, "BoardSizeToolStripMenuItem", Sub(d)
                                                                          SetText(d, "tbX", "6")
                                                                          SetText(d, "tbY", "4")
                                                                      End Sub, True)
            ' 6 columns by 4 rows give 24 buttons, and (5, 3) is the bottom-right cell at (144,
            ' 88).
            Assert.Equal(24, Grid(form).Count)
            Assert.NotNull(Cell(form, 5, 3))
            ' Cancel after entering 8 must not rebuild the board.
            Answer(Of sizeDialog)(form, "BoardSizeToolStripMenuItem", Sub(d) SetText(d, "tbX", "8"), False)
            Assert.Equal(24, Grid(form).Count)
        End Using
        ' OK keeps the dialog open on a size that is not a number, too large or negative.
        Using dialog As New sizeDialog
            ' Shown modelessly so OK can be pressed three times on one dialog and its DialogResult
            ' checked after each press.
            dialog.Show()
            For Each size In {"abc", "40000", "-3"}
                SetText(dialog, "tbX", size)
                dialog.AcceptButton.PerformClick()
                Assert.NotEqual(DialogResult.OK, dialog.DialogResult)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClicksAfterTheBoardShrinksKeepToTheNewBoard()
        Using form As New Form1
            form.Show()
            ' The first click lands on a cell that the 4 by 4 board below no longer has; the later
            ' clicks must then work on the new board.
            Cell(form, 9, 9).PerformClick()
            Answer(Of sizeDialog)(form, "BoardSizeToolStripMenuItem", Sub(d)
                                                                          SetText(d, "tbX", "4")
                                                                          SetText(d, "tbY", "4")
                                                                      End Sub, True)
            Cell(form, 0, 0).PerformClick()
            Cell(form, 1, 1).PerformClick()
            Assert.Equal(16, Grid(form).Count)
        End Using
    End Sub

    <Fact>
    Public Sub AddedTextJoinsTheWordsLaterClicksWrite()
        Using form As New Form1
            form.Show()
            ' Puts "zigzag" into the source text that later clicks draw words from.
            Answer(Of addTextDialog)(form, "SourceDictionaryToolStripMenuItem", Sub(d) SetText(d, "TextBox1", "zigzag"), True)
            ' Forces a first letter of "z" so the fourth click writes a word taken from the added
            ' text.
            Cell(form, 5, 5).Text = "z"
            Cell(form, 5, 5).PerformClick()
            Cell(form, 9, 9).PerformClick()
            Cell(form, 2, 7).PerformClick()
            Cell(form, 0, 0).PerformClick()
            ' From (0, 0), both the row and the column have room for all six letters.
            Assert.Equal("zigzag", Word(form, 0, 0, 1, 0, 6))
            Assert.Equal("zigzag", Word(form, 0, 0, 0, 1, 6))
        End Using
    End Sub
End Class
