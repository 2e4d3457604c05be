''' <summary>
''' Drives TextBoxPlus without showing a form: Box's Press pushes one character through OnKeyPress
''' and returns whether it was swallowed, and LeaveBox fires OnLostFocus and collects the text of
''' every message box shown. Key tests check Handled plus the resulting Text and selection; leave
''' tests compare the exact message list, empty meaning none.
''' </summary>
Public Class TextBoxPlusTests

    ' A TextBoxPlus that raises KeyPress and LostFocus as a form does.
    Private Class Box
        Inherits TextBoxPlus

        ''' <summary>
        ''' True means the box blocked the key; Text, SelectionStart and SelectionLength show any
        ''' edit it made instead.
        ''' </summary>
        Public Function Press(ByVal key As Char) As Boolean
            Dim e As New KeyPressEventArgs(key)
            OnKeyPress(e)
            Return e.Handled
        End Function

        ' Leaves the box and returns the text of each message box it showed, closing them from a
        ' timer that ticks inside the modal loop. Mono's message box keeps its text in msgbox_text.
        Public Function LeaveBox() As List(Of String)
            Dim shown As New List(Of String)
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick,
                Sub()
                    ' ToList snapshots the open forms because closing one changes
                    ' Application.OpenForms during the loop.
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        shown.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                        f.Close()
                    Next
                End Sub
            closer.Start()
            OnLostFocus(EventArgs.Empty)
            closer.Dispose()
            Return shown
        End Function
    End Class

    <Fact>
    Public Sub NumericRefusesLettersAndSlashAndPassesDigitsBackspaceEnter()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.angka}
        Assert.True(box.Press("a"c))
        Assert.True(box.Press("/"c))
        Assert.False(box.Press("7"c))
        ' 8 and 13 are backspace and enter, which must reach the base control.
        Assert.False(box.Press(ChrW(8)))
        Assert.False(box.Press(ChrW(13)))
    End Sub

    <Fact>
    Public Sub MinusTogglesTheSignOnlyWithAllowN()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.angka, .AllowN = True, .Text = "12"}
        Assert.True(box.Press("-"c))
        Assert.Equal("-12", box.Text)
        ' After each toggle the caret sits at the end: 3 for "-12", 2 for "12".
        Assert.Equal(3, box.SelectionStart)
        box.Press("-"c)
        Assert.Equal("12", box.Text)
        Assert.Equal(2, box.SelectionStart)

        box.AllowN = False
        Assert.True(box.Press("-"c))
        Assert.Equal("12", box.Text)
    End Sub

    <Fact>
    Public Sub DecimalPointOnlyWithAllowDec()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.angka, .Text = "12"}
        Assert.True(box.Press("."c))
        Assert.Equal("12", box.Text)

        box.AllowDec = True
        box.Text = ""
        Assert.True(box.Press("."c))
        Assert.Equal("0.", box.Text)
        box.Text = "12"
        ' Expected "12.00" with both zeros selected: start 3 follows the point, length 2 covers
        ' the zeros.
        box.Press("."c)
        Assert.Equal("12.00", box.Text)
        Assert.Equal(3, box.SelectionStart)
        Assert.Equal(2, box.SelectionLength)
        ' A second point is swallowed once the text already has one.
        Assert.True(box.Press("."c))
        Assert.Equal("12.00", box.Text)
    End Sub

    <Fact>
    Public Sub AlphabeticRefusesDigits()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.huruf}
        Assert.True(box.Press("5"c))
        Assert.False(box.Press("a"c))
    End Sub

    <Fact>
    Public Sub LeavingABadEmailShowsAMessageOnlyWithRaiseE()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.Email, .RaiseE = True, .Text = "name@host.com"}
        Assert.Empty(box.LeaveBox())
        ' Both a host without a dot and a text without @ count as invalid.
        box.Text = "name@host"
        Assert.Equal({"Invalid Email"}, box.LeaveBox())
        box.Text = "name.host.com"
        Assert.Equal({"Invalid Email"}, box.LeaveBox())

        ' With RaiseE off even the bad address from the last check shows nothing.
        box.RaiseE = False
        Assert.Empty(box.LeaveBox())
    End Sub

    <Fact>
    Public Sub LeavingABadDateShowsAMessage()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.Tanggal, .RaiseE = True, .Text = "2024-01-31"}
        Assert.Empty(box.LeaveBox())
        box.Text = "no date"
        Assert.Equal({"Invalid Date"}, box.LeaveBox())
    End Sub

    <Fact>
    Public Sub TypeKeepsOnlyDefinedMembers()
        Dim box As New Box With {.Type = TextBoxPlus.TipeInputan.huruf}
        ' 99 is outside the enum, so the setter is expected to keep the previous member.
        box.Type = CType(99, TextBoxPlus.TipeInputan)
        Assert.Equal(TextBoxPlus.TipeInputan.huruf, box.Type)
    End Sub

End Class
