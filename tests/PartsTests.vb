Imports NutritionAtHand.KR

''' <summary>The input rules of TextBoxPlus and the copy and summary of FoodItem (jobs 12, 14).</summary>
Public Class PartsTests

    Private Class Box
        Inherits TextBoxPlus

        Public Function Press(ByVal c As Char) As Boolean
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            Return e.Handled
        End Function

        Public Function Key(ByVal k As Keys) As String
            OnKeyDown(New KeyEventArgs(k))
            Return Text
        End Function
    End Class

    <Fact>
    Public Sub LockedBoxTakesNoKeys()
        Dim box As New Box With {.Locked = True}
        Assert.True(box.Press("a"c))
    End Sub

    <Fact>
    Public Sub NumOnlyTakesDigitsOneDotAndBackspaceAndSteps()
        Dim box As New Box With {.NumOnly = True, .Text = "2"}
        Assert.False(box.Press("7"c))
        Assert.False(box.Press(ChrW(8)))
        Assert.True(box.Press("a"c))
        Assert.True(box.Press("/"c))
        Assert.False(box.Press("."c))
        box.Text = "2.5"
        Assert.True(box.Press("."c))
        ' Where the culture writes decimals with a comma, steps still write the '.' that Val reads.
        Dim culture = Globalization.CultureInfo.CurrentCulture
        Globalization.CultureInfo.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal("3.5", box.Key(Keys.Up))
            Assert.Equal("2.5", box.Key(Keys.Down))
        Finally
            Globalization.CultureInfo.CurrentCulture = culture
        End Try
        box.Text = "0.4"
        Assert.Equal("0", box.Key(Keys.Down))
    End Sub

    <Fact>
    Public Sub ICapsCapitalisesAFirstLetter()
        Dim box As New Box With {.ICaps = True, .Text = "a"}
        Assert.Equal("A", box.Text)
        box.Text = "ab"
        Assert.Equal("ab", box.Text)
    End Sub

    <Fact>
    Public Sub FoodItemCopiesEveryFieldAndSummarises()
        Dim item As New FoodItem With {.Desc = "D", .Port = "P", .Cal = 1, .Pro = 2, .Fat = 3, .Crb = 4, .Fib = 5, .Sug = 6,
            .Sod = 7, .Sat = 8, .Mono = 9, .Poly = 10, .Cho = 11, .Refu = 12, .Record = 13, .Weight = 14}
        Dim copy As New FoodItem, mirror As New FoodItem
        item.CopyTo(copy)
        mirror.CopyFrom(item)
        For Each p In GetType(FoodItem).GetProperties()
            Assert.Equal(p.GetValue(item), p.GetValue(copy))
            Assert.Equal(p.GetValue(item), p.GetValue(mirror))
        Next
        Assert.Equal("D|P|Cal=1|Fat=3|Cho=11|Sod=7|Crb=4|Fib=5|Pro=2|Sug=6|Sat=8|Mon=9|Pol=10|", item.ProcString.Replace(vbCrLf, "|"))
    End Sub
End Class
