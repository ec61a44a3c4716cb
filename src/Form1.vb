' Runs a board of lettered, randomly colored buttons where each click spreads color and words
' across the grid. Every click is saved in a five-deep history, with back1 the newest and back5
' the oldest. Older entries drive the effects. The click two before sets the radius and the wash
' color. The current click sets how strongly nearby letters whiten. The click three before
' supplies the first letter of words written outward from the clicked cell. Words come from
' dictionary.txt beside the executable and can be added from a dialog.
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Board width and height in buttons; the size menu changes them and the grid is then rebuilt.
    ''' </summary>
    Dim xButtonNumber As Short = 10
    Dim yButtonNumber As Short = 10
    ''' <summary>
    ''' Indexed (column, row) from zero; initializeButtonGrid re-dimensions it to the current size
    ''' before filling it.
    ''' </summary>
    Dim buttons(xButtonNumber, yButtonNumber) As Button
    Dim wordList As New List(Of String)
    ''' <summary>
    ''' Seeded from the millisecond part of the clock, which is 0 to 999, so at most 1000 distinct
    ''' sequences occur.
    ''' </summary>
    Dim r As New Random(DateTime.Now.Millisecond)

    ''' <summary>
    ''' Click history; each entry keeps the clicked cell's letter and colors as they were at click
    ''' time.
    ''' </summary>
    Dim back5, back4, back3, back2, back1 As buttonInfo

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initializeWordlist()
        initializeButtonGrid()
    End Sub

    Private Sub initializeButtonGrid()
        ' Buttons are gathered first and removed afterwards, so the loop never alters
        ' Panel1.Controls while enumerating it.
        Dim discardPile As New List(Of Control)
        For Each ctl In Panel1.Controls
            If ctl.GetType.Name = "Button" Then
                discardPile.Add(ctl)
            End If
        Next
        For Each ctl In discardPile
            Panel1.Controls.Remove(ctl)
        Next

        ' VB array bounds are upper indices, so subtracting one gives exactly xButtonNumber by
        ' yButtonNumber cells.
        ReDim buttons(xButtonNumber - 1, yButtonNumber - 1)
        ' A new board starts with an empty click history, as the first one does.
        For i As Short = 1 To 5
            advanceButtonInfos(Nothing)
        Next

        ' Each cell takes 28 pixels, a 24-pixel button plus a 4-pixel gap, with a 4-pixel margin;
        ' a 10 by 10 board gives a 284 by 284 panel.
        Panel1.Size = New Size((xButtonNumber * 28) + 4, (yButtonNumber * 28) + 4)

        For i As Short = 0 To xButtonNumber - 1
            For j As Short = 0 To yButtonNumber - 1
                buttons(i, j) = New Button
                buttons(i, j).Parent = Panel1
                buttons(i, j).Size = New Size(24, 24)
                buttons(i, j).Location = New Point(i * 28 + 4, j * 28 + 4)
                buttons(i, j).Text = randomLetter()
                buttons(i, j).BackColor = randomColor()
                buttons(i, j).ForeColor = contrastColor(buttons(i, j).BackColor)
                AddHandler buttons(i, j).Click, AddressOf buttonClick
            Next j
        Next i
    End Sub

    Private Sub buttonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Inverts the layout from initializeButtonGrid to get 1-based coordinates: a button at x =
        ' 3*28+4 = 88 gives (88-4)/28+1 = 4.
        Dim gridPlace As New Point((sender.location.x - 4) / 28 + 1, (sender.location.y - 4) / 28 + 1)

        Console.WriteLine(gridPlace.ToString)

        ' Read before the history shifts, so back2 here is the click two before this one; after
        ' advanceButtonInfos the same click is back3, which backWash and restore3back use. A color
        ' distance of 0 to about 1 scales to a radius of 0 to 10, and greatest(radius, 1) keeps it
        ' at least 1.
        Dim radius As Short = (10 * contrastQuotient(back2.fColor, back2.bColor))

        ' The text converts to a Char by its first character, and the colors are stored before
        ' this click changes anything.
        advanceButtonInfos(New buttonInfo(sender.text, sender.BackColor, sender.ForeColor, gridPlace))

        ' Effects run in a fixed order: whitening, wash, words, restore, then random recoloring,
        ' so a later step can overwrite an earlier one on the same cell.
        contrast2whiteness(greatest(radius, 1), contrastQuotient(back1.fColor, back1.bColor), gridPlace)
        backWash(greatest(radius, 1), gridPlace, bright(opposite(back3.bColor)))
        wordPlacement(gridPlace)
        restore3back()
        ' One cell per 40 on the board, rounded down: 2 on a 10 by 10 board; the same cell may be
        ' picked twice.
        randomColorSet(buttons.Length \ 40)
    End Sub

    Private Sub restore3back()
        ' An empty history entry keeps the default Char, which this test treats as no click, so
        ' nothing is restored on the first two clicks after a rebuild.
        If Not back3.letter = Nothing Then
            ' coords are 1-based, hence the minus one; the cell gets back the colors it had when
            ' clicked, undoing later washes and whitening there.
            buttons(back3.coords.X - 1, back3.coords.Y - 1).BackColor = back3.bColor
            buttons(back3.coords.X - 1, back3.coords.Y - 1).ForeColor = back3.fColor
        End If
    End Sub

    Private Sub wordPlacement(ByVal gridplace As Point)
        ' Acts only from the fourth click after a rebuild. Each length counts the clicked cell
        ' itself: on a 10 by 10 board a click at (3,7) allows up 7, left 3, down 4, right 8.
        If Not back4.letter = Nothing Then
            Dim upLength As Short = gridplace.Y
            Dim leftLength As Short = gridplace.X
            Dim downLength As Short = yButtonNumber - gridplace.Y + 1
            Dim rightLength As Short = xButtonNumber - gridplace.X + 1
            displayWord(gridplace, lookup(back4.letter, upLength), "up")
            displayWord(gridplace, lookup(back4.letter, leftLength), "left")
            displayWord(gridplace, lookup(back4.letter, downLength), "down")
            displayWord(gridplace, lookup(back4.letter, rightLength), "right")
        End If
    End Sub

    ''' <summary>
    ''' Writes one letter per cell from the clicked cell outward; lookup returns nothing longer than
    ''' the room it was given, so indexes stay on the board, and all four words put the same first
    ''' letter on the clicked cell.
    ''' </summary>
    Private Sub displayWord(ByVal gridplace As Point, ByVal word As String, ByVal direction As String)
        Dim dX, dY As Short
        Select Case direction
            Case "up"
                dX = 0
                dY = -1
            Case "left"
                dX = -1
                dY = 0
            Case "down"
                dX = 0
                dY = 1
            Case "right"
                dX = 1
                dY = 0
        End Select
        For i As Short = 0 To word.Length - 1
            buttons(gridplace.X - 1 + dX * i, gridplace.Y - 1 + dY * i).Text = word.Substring(i, 1)
        Next
    End Sub

    ''' <summary>
    ''' Picks at random among words beginning with initial of exactly length, then among shorter
    ''' ones, else returns the initial alone; the StartsWith comparison is case-sensitive.
    ''' </summary>
    Private Function lookup(ByVal initial As Char, ByVal length As Short) As String
        Dim SameLength, SmallerLength As New List(Of String)

        For Each item In wordList
            If item.StartsWith(initial) Then
                If item.Length = length Then
                    SameLength.Add(item)
                ElseIf item.Length < length Then
                    SmallerLength.Add(item)
                End If
            End If
        Next

        If SameLength.Count > 0 Then
            Return SameLength(r.Next(0, SameLength.Count))
        ElseIf SmallerLength.Count > 0 Then
            Return SmallerLength(r.Next(0, SmallerLength.Count))
        Else
            Return initial
        End If
    End Function

    Private Function randomLetter() As Char
        ' Codes 97 to 122, lowercase a to z; the upper bound of Next is exclusive.
        Return Chr(r.Next(97, 123))
    End Function

    Private Function randomColor() As Color
        Return System.Drawing.Color.FromArgb(r.Next(0, 256), r.Next(0, 256), r.Next(0, 256))
    End Function

    Private Function contrastColor(ByVal inColor As Color) As Color
        'This function ensures maximum contrast between the forecolor and the backcolor
        Return Color.FromArgb(contrastComponent(inColor.R), contrastComponent(inColor.G), contrastComponent(inColor.B))
    End Function

    ''' <summary>
    ''' Components within 64 of 128 (65 to 191) snap to the far extreme: 150 gives 0, 100 gives 255;
    ''' others are inverted, so 30 gives 225 and 220 gives 35.
    ''' </summary>
    Private Function contrastComponent(ByVal inNum As Short) As Short
        If Math.Abs(inNum - 128) < 64 Then
            If inNum > 128 Then
                Return 0
            Else
                Return 255
            End If
        Else
            Return 255 - inNum
        End If
    End Function

    ''' <summary>
    ''' Identical colors give 0, so an empty history entry leads to a radius of 0.
    ''' </summary>
    Private Function contrastQuotient(ByVal c1 As Color, ByVal c2 As Color) As Decimal
        'This function returns the "percent area" difference between two colors on the
        'RGB cube.

        Return Math.Sqrt(((CInt(c1.R) - c2.R) ^ 2) + ((CInt(c1.G) - c2.G) ^ 2) + ((CInt(c1.B) - c2.B) ^ 2)) / 442

        'Division by 442 is neccessary for proper ratioing.  The longest distance
        'on the RGB cube is from Black (0,0,0) to White (255, 255, 255)
        'which is about 441.7

    End Function

    Private Sub initializeWordlist()
        ' Each line is split on single spaces, and each word is kept once, in first-seen order.
        Dim sr As New StreamReader(My.Application.Info.DirectoryPath + "\dictionary.txt")
        While Not sr.EndOfStream
            For Each word As String In sr.ReadLine.Split(" ")
                If Not wordList.Contains(word) Then
                    wordList.Add(word)
                End If
            Next
        End While
        sr.Close()
    End Sub

    Private Sub randomColorSet(ByVal number As Short)
        Dim cell As Point
        For i As Short = 1 To number
            cell = New Point(r.Next(0, xButtonNumber), r.Next(0, yButtonNumber))
            buttons(cell.X, cell.Y).BackColor = randomColor()
            buttons(cell.X, cell.Y).ForeColor = contrastColor(buttons(cell.X, cell.Y).BackColor)
        Next
    End Sub

    Private Sub backWash(ByVal dist As Short, ByVal gridplace As Point, ByVal newColor As Color)
        ' bright lifts the largest component to 255, so this test fails only when all three end at
        ' 255. That happens when back3's back color was a gray with equal components, or when
        ' back3 is empty, since an empty Color has zero components. In either case the wash is
        ' skipped.
        If least(least(newColor.R, newColor.G), newColor.B) < 255 Then
            ' The clicked cell takes the wash color outright.
            buttons(gridplace.X - 1, gridplace.Y - 1).BackColor = newColor
            For i As Short = greatest(0, gridplace.X - 1 - dist) To least(xButtonNumber - 1, gridplace.X - 1 + dist)
                For j As Short = greatest(0, gridplace.Y - 1 - dist) To least(yButtonNumber - 1, gridplace.Y - 1 + dist)
                    Dim shortest As Short = distance(New Point(i + 1, j + 1), gridplace)
                    ' The center is excluded because it was set above. Since both values are whole
                    ' numbers, the 0.5 test means shortest equals dist. That outer ring blends old
                    ' color, new color and black equally, which darkens the edge. Inside the ring,
                    ' the old color is repeated shortest times, so newColor's share is
                    ' 1/(shortest+1): half at distance 1, a third at distance 2.
                    If shortest <= dist AndAlso shortest > 0 Then
                        Dim colorsToBlend As New List(Of Color)
                        colorsToBlend.Add(buttons(i, j).BackColor)
                        colorsToBlend.Add(newColor)
                        If Math.Abs(shortest - dist) < 0.5 Then
                            colorsToBlend.Add(Color.Black)
                        Else
                            For k As Short = 1 To shortest - 1
                                colorsToBlend.Add(buttons(i, j).BackColor)
                            Next

                        End If
                        buttons(i, j).BackColor = blend(colorsToBlend)
                    End If
                Next
            Next
        End If
    End Sub

    Private Function opposite(ByVal inColor As Color) As Color
        Return Color.FromArgb(255 - inColor.R, 255 - inColor.G, 255 - inColor.B)
    End Function

    Private Function bright(ByVal inColor As Color) As Color
        ' Adds the same amount to every component so the largest reaches 255: (40, 100, 200)
        ' becomes (95, 155, 255).
        Dim boost As Short = 255 - greatest(greatest(inColor.R, inColor.G), inColor.B)
        Return Color.FromArgb(inColor.R + boost, inColor.G + boost, inColor.B + boost)
    End Function

    ''' <summary>
    ''' Moves each fore color toward white by contrast times a falloff that is 1 at the clicked cell
    ''' and 0 at distance dist; with contrast 0.5 and dist 4, a cell at distance 2 moves a quarter
    ''' of the way.
    ''' </summary>
    Private Sub contrast2whiteness(ByVal dist As Short, ByVal contrast As Single, ByVal gridPlace As Point)
        For i As Short = greatest(0, gridPlace.X - 1 - dist) To least(xButtonNumber - 1, gridPlace.X - 1 + dist)
            For j As Short = greatest(0, gridPlace.Y - 1 - dist) To least(yButtonNumber - 1, gridPlace.Y - 1 + dist)
                Dim shortest As Short = distance(New Point(i + 1, j + 1), gridPlace)
                If shortest <= dist Then
                    Dim oldColor As Color = buttons(i, j).ForeColor
                    buttons(i, j).ForeColor = Color.FromArgb((255 - oldColor.R) * (1 - shortest / dist) * contrast + oldColor.R,
                                                             (255 - oldColor.G) * (1 - shortest / dist) * contrast + oldColor.G,
                                                             (255 - oldColor.B) * (1 - shortest / dist) * contrast + oldColor.B)
                    ' Near-white results, with a component sum above 760, flip to black; full
                    ' contrast at the clicked cell gives white, which therefore becomes black.
                    If CInt(buttons(i, j).ForeColor.R) + buttons(i, j).ForeColor.G + buttons(i, j).ForeColor.B > 256 * 3 - 8 Then
                        buttons(i, j).ForeColor = Color.Black
                    End If

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Plain per-component average; each quotient is rounded to a whole number when passed to
    ''' FromArgb.
    ''' </summary>
    Private Function blend(ByVal inputs As List(Of Color)) As Color
        Dim blue, green, red As Short
        For Each inColor As Color In inputs
            red += inColor.R
            green += inColor.G
            blue += inColor.B
        Next
        Return Color.FromArgb(red / inputs.Count, green / inputs.Count, blue / inputs.Count)
    End Function

    ''' <summary>
    ''' Euclidean distance rounded to a whole number, so affected areas are rough disks: offset
    ''' (1,1) counts as 1, (2,1) as 2, (2,2) as 3.
    ''' </summary>
    Private Function distance(ByVal p1 As Point, ByVal p2 As Point) As Short
        Return Math.Sqrt(((p1.X - p2.X) ^ 2) + ((p1.Y - p2.Y) ^ 2))
    End Function

    ''' <summary>
    ''' Linear interpolation: midpoint 0 gives c1, 1 gives c2, 0.5 the color halfway between.
    ''' </summary>
    Private Function colorVectorPicker(ByVal c1 As Color, ByVal c2 As Color, ByVal midpoint As Single) As Color
        Return Color.FromArgb((CDec(c2.R) - c1.R) * CDec(midpoint) + c1.R, (CDec(c2.G) - c1.G) * CDec(midpoint) + c1.G, (CDec(c2.B) - c1.B) * CDec(midpoint) + c1.B)
    End Function
    
    Private Sub BoardSizeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoardSizeToolStripMenuItem.Click
        Dim dialog As New sizeDialog
        ' Cancelling keeps the old size, but the board is rebuilt either way, with fresh letters
        ' and colors and an empty history.
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            xButtonNumber = dialog.x
            yButtonNumber = dialog.y
        End If
        initializeButtonGrid()
        Invalidate()
    End Sub

    Private Sub SourceDictionaryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SourceDictionaryToolStripMenuItem.Click
        Dim dialog As New addTextDialog
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Splitting on CR and LF separately leaves empty entries between each pair; the
            ' Contains check keeps at most one empty string.
            For Each line As String In dialog.words.Split(vbCrLf.ToCharArray())
                For Each word As String In line.Split(" ")
                    If Not wordList.Contains(word) Then
                        wordList.Add(word)
                    End If
                Next
            Next
        Else
            Exit Sub
        End If
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        initializeButtonGrid()
    End Sub

    ''' <summary>
    ''' Integer min and max, used to clamp scan ranges to the board edges.
    ''' </summary>
    Private Function least(ByVal v1 As Integer, ByVal v2 As Integer) As Integer
        If v1 < v2 Then
            Return v1
        Else
            Return v2
        End If
    End Function

    Private Function greatest(ByVal v1 As Integer, ByVal v2 As Integer) As Integer
        If v1 > v2 Then
            Return v1
        Else
            Return v2
        End If
    End Function

    ''' <summary>
    ''' Shifts every entry one step older; the previous back5 is dropped.
    ''' </summary>
    Private Sub advanceButtonInfos(ByVal bi As buttonInfo)
        back5 = back4
        back4 = back3
        back3 = back2
        back2 = back1
        back1 = bi
    End Sub
End Class

''' <summary>
''' Snapshot of one click: its letter, its back and fore colors before the click's effects, and its
''' 1-based grid coordinates.
''' </summary>
Friend Structure buttonInfo

    Sub New(ByVal l As Char, ByVal b As Color, ByVal f As Color, ByVal c As Point)
        letter = l
        bColor = b
        fColor = f
        coords = c
    End Sub

    Dim letter As Char
    Dim bColor, fColor As Color
    Dim coords As Point
End Structure
