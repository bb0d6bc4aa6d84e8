<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test opens Form3 as the program does, in a new working folder holding its own
''' usefile\drawing lots.txt (max, min, digit count, winners, suffix, variation rate), and clicks
''' its buttons.
''' </summary>
Public Class Form3Tests
    <Fact>
    Public Sub DrawShowsDistinctPaddedWinnersFiveToARow()
        ' The settings are a range of 1 to 100, three digits, twelve winners, suffix 番 and no
        ' variation rate; twelve winners at five per row give rows of 5, 5 and 2.
        Dim form = Open("100", "1", "3", "12", "番", "")
        Click(form, "Button1")
        Dim rows = form.Controls("Label1").Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({5, 5, 2}, rows.Select(Function(r) r.Split({"   "}, StringSplitOptions.None).Length))
        Dim drawn = Winners(form)
        Assert.Equal(12, drawn.Distinct().Count())
        Assert.All(drawn, Sub(w) Assert.Matches("^\d{3}番$", w))
        ' Val reads only the leading digits, so "007番" counts as 7.
        Assert.All(drawn, Sub(w) Assert.InRange(Val(w), 1, 100))
    End Sub

    <Fact>
    Public Sub DrawLeavesTheDrawsPastTheRangeBlank()
        ' The range 1 to 3 holds only three values but five winners are asked for, so the draws
        ' after the third have no number.
        Dim form = Open("3", "1", "1", "5", "番", "")
        Click(form, "Button1")
        Dim drawn = Winners(form)
        Assert.Equal({"1番", "2番", "3番"}, drawn.Take(3).OrderBy(Function(w) w))
        ' The draws past the range still carry the suffix.
        Assert.Equal({"番", "番"}, drawn.Skip(3))
    End Sub

    ''' <summary>
    ''' Max "9" with digits 3 expects three-digit results, while max "0050" with digits 1 expects
    ''' four, the length of the max text.
    ''' </summary>
    <Theory>
    <InlineData("9", "3", "^\d{3}$")>
    <InlineData("0050", "1", "^\d{4}$")>
    Public Sub DrawPadsToTheDigitCountOrTheLengthOfMax(max As String, digits As String, pattern As String)
        Dim form = Open(max, "1", digits, "3", "", "")
        Click(form, "Button1")
        Assert.All(Winners(form), Sub(w) Assert.Matches(pattern, w))
    End Sub

    <Fact>
    Public Sub DrawDropsVariantsOutsideTheRange()
        ' The range 10 to 15 holds exactly six values and six winners are drawn, so a variation
        ' rate of 9 must not push any result outside it.
        Dim form = Open("15", "10", "2", "6", "", "9")
        Click(form, "Button1")
        Assert.Equal({"10", "11", "12", "13", "14", "15"}, Winners(form).OrderBy(Function(w) w))
    End Sub

    <Fact>
    Public Sub EachStartDrawsFromANewSeed()
        Dim draws As New List(Of String)
        ' Each start runs on its own thread, and Join finishes it before the next, so the list is
        ' never touched by two threads at once.
        For Each start In {1, 2}
            ' A new thread starts with the run-time library's first seed, as a new process does.
            Dim t As New Threading.Thread(
                Sub()
                    Dim form = Open("100", "1", "3", "12", "番", "")
                    Click(form, "Button1")
                    draws.Add(form.Controls("Label1").Text)
                End Sub)
            t.Start()
            t.Join()
            ' The pause keeps the two starts apart in time.
            Threading.Thread.Sleep(50)
        Next
        Assert.NotEqual(draws(0), draws(1))
    End Sub

    <Fact>
    Public Sub SortShowsTheSameWinnersAscending()
        Dim form = Open("100", "1", "3", "12", "番", "")
        Click(form, "Button1")
        Dim drawn = Winners(form)
        Click(form, "Button3")
        ' The results are zero-padded to one width, so text order matches numeric order.
        Assert.Equal(drawn.OrderBy(Function(w) w), Winners(form))
    End Sub

    <Fact>
    Public Sub SaveWritesTheCsvAndCloses()
        Dim form = Open("100", "1", "3", "7", "番", "")
        Click(form, "Button1")
        Dim drawn = Winners(form)
        Click(form, "Button2")
        Assert.True(form.IsDisposed)
        ' The relative path resolves against the working folder that Open set.
        Dim lines = File.ReadAllLines("抽選結果.csv")
        Assert.Equal(4, lines.Length)
        Assert.Matches("^""sample-organizer"","""","""",""抽選結果"",""\d\d/\d\d/\d{4}  \d\d\.\d\d\.\d\d""$", lines(0))
        Assert.Equal("""""", lines(1))
        ' Seven winners fill one row of five, then a row of two followed by three empty quoted
        ' fields.
        Assert.Equal("""" & String.Join(""",""", drawn.Take(5)) & """", lines(2))
        Assert.Equal("""" & String.Join(""",""", drawn.Skip(5)) & ""","""","""",""""", lines(3))
    End Sub

    <Fact>
    Public Sub SaveThatCannotWriteSaysSoAndKeepsTheWinners()
        Dim form = Open("100", "1", "3", "7", "番", "")
        Click(form, "Button1")
        Dim drawn = Winners(form)
        Dim messages As New List(Of String)
        ' The message box is modal: a timer on the same thread reads and closes it.
        Dim closer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler closer.Tick, Sub()
                                    ' Any open form other than the one under test is taken to be
                                    ' the message box, read through the text of its controls.
                                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                                        messages.Add(String.Join(" ", box.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                        box.Close()
                                    Next
                                End Sub
        ' Holding the file with FileShare.None makes the save fail.
        Using File.Open("抽選結果.csv", FileMode.Create, FileAccess.Write, FileShare.None)
            Click(form, "Button2")
        End Using
        closer.Dispose()
        Assert.False(form.IsDisposed)
        Assert.Contains(messages, Function(m) m.Contains("抽選結果.csv"))
        Assert.Equal(drawn, Winners(form))
        ' Once the handle is released, a second save succeeds and closes the form.
        Click(form, "Button2")
        Assert.True(form.IsDisposed)
        Assert.Equal(4, File.ReadAllLines("抽選結果.csv").Length)
    End Sub

    <Fact>
    Public Sub BackClosesWithoutSaving()
        Dim form = Open("100", "1", "3", "12", "番", "")
        Click(form, "Button1")
        Click(form, "Button4")
        Assert.True(form.IsDisposed)
        Assert.False(File.Exists("抽選結果.csv"))
    End Sub

    <Fact>
    Public Sub MissingSettingsOrASeventhValueStillOpen()
        ' A seventh settings line is passed and the draw still gives four winners.
        Dim form = Open("100", "1", "3", "4", "番", "", "extra")
        Click(form, "Button1")
        Assert.Equal(4, Winners(form).Count)
        ' The new form opens in the same working folder, now without a settings file.
        File.Delete(Path.Combine("usefile", "drawing lots.txt"))
        form = New Form3()
        form.Show()
        Click(form, "Button1")
        Assert.Equal("", form.Controls("Label1").Text)
    End Sub

    Private Shared Function Open(ParamArray settings As String()) As Form3
        ' A random temp folder per call gives each test its own files.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(folder, "usefile"))
        File.WriteAllLines(Path.Combine(folder, "usefile", "drawing lots.txt"), settings)
        ' The working folder is process-wide, which is why parallel test runs are disabled.
        Directory.SetCurrentDirectory(folder)
        Dim form As New Form3()
        form.Show()
        Return form
    End Function

    Private Shared Sub Click(form As Form, name As String)
        CType(form.Controls(name), Button).PerformClick()
    End Sub

    Private Shared Function Winners(form As Form) As List(Of String)
        ' Splitting on both the row breaks and the three-space separator gives one entry per draw;
        ' only empty entries are dropped, so suffix-only draws stay.
        Return form.Controls("Label1").Text.Split({vbCrLf, "   "}, StringSplitOptions.RemoveEmptyEntries).ToList()
    End Function
End Class
