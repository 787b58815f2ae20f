''' <summary>
''' Each test runs in a fresh working directory of its own, so l33trules.xml starts missing; the
''' tests of one class never run in parallel.
''' </summary>
Public Class l33tTests
    Implements IDisposable

    Const Sample = "multi-level english-2-leet-translator"
    ''' <summary>
    ''' A random name under the temp folder gives each test instance a directory of its own, so
    ''' rules files never leak between tests.
    ''' </summary>
    Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' Captured before the constructor changes the current directory, so Dispose can put it back.
    ''' </summary>
    Dim home As String = Environment.CurrentDirectory

    Sub New()
        ' The directory must exist before it becomes current. From then on the relative
        ' l33trules.xml path used by the form and by WriteRules resolves inside it.
        IO.Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' The current directory is restored first, so the process is no longer inside the folder
        ' that the recursive delete removes.
        Environment.CurrentDirectory = home
        IO.Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Searches all nested controls and takes the first match. An unknown name throws from the
    ''' index, and the result is implicitly converted to TextBox.
    ''' </summary>
    Shared Function Box(form As l33t.l33t, name As String) As TextBox
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Writes to the current directory and wraps the fragments in the root element. With no
    ''' arguments the file holds an empty rule list.
    ''' </summary>
    Shared Sub WriteRules(ParamArray rules() As String)
        IO.File.WriteAllText("l33trules.xml", "<ArrayOfL33tRuleDescriptor>" & String.Join("", rules) & "</ArrayOfL33tRuleDescriptor>")
    End Sub

    ''' <summary>
    ''' Every rule built here has priority 100, level 0 and probability 1. The arguments are
    ''' inserted unescaped, so a pattern such as "(" reaches the file verbatim.
    ''' </summary>
    Shared Function Rule(orig As String, subst As String) As String
        Return "<l33tRuleDescriptor><priority>100</priority><level>0</level><prob>1</prob><orig>" & orig &
            "</orig><subst><string>" & subst & "</string></subst></l33tRuleDescriptor>"
    End Function

    <Fact>
    Sub StartShowsTheSampleTranslatedAndWritesTheRules()
        Using form As New l33t.l33t()
            form.Show()
            Assert.Equal(Sample, Box(form, "input").Text)
            ' Level 3 is what the output box shows at startup.
            Assert.Equal(form.leet(Sample, 3), Box(form, "output").Text)
            Assert.NotEqual(Sample, Box(form, "output").Text)
            Assert.NotEqual("Basic Leet", Box(form, "output").ContextMenuStrip.Items(1).Text)
            Assert.Contains("<orig> if </orig>", IO.File.ReadAllText("l33trules.xml"))
        End Using
    End Sub

    <Fact>
    Sub TypingTranslatesEveryLine()
        Using form As New l33t.l33t()
            form.Show()
            Box(form, "input").Text = "what if" & vbCrLf & "you own"
            Assert.Equal(form.leet("what if" & vbCrLf & "you own", 3), Box(form, "output").Text)
            ' Each input line is kept as its own output line.
            Assert.Equal(2, Box(form, "output").Lines.Length)
        End Using
    End Sub

    <Fact>
    Sub PickingALevelRetranslatesAndChecksOnlyThatItem()
        Using form As New l33t.l33t()
            form.Show()
            Dim output = Box(form, "output")
            ' Mono keeps its TextBox's default menu in this field, hidden from the ContextMenu property.
            Assert.Null(GetType(Control).GetField("context_menu", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(output))
            ' Menu item 1 selects level 0, as the next assertion shows.
            output.ContextMenuStrip.Items(1).PerformClick()
            Assert.Equal(form.leet(Sample, 0), output.Text)
            ' Only index 1 may be checked among items 0 to 4.
            For i = 0 To 4
                Assert.Equal(i = 1, CType(output.ContextMenuStrip.Items(i), ToolStripMenuItem).Checked)
            Next
        End Using
    End Sub

    <Fact>
    Sub ClickCopiesTheWholeOutputOrTheSelectionAndNothingWhenEmpty()
        Using form As New l33t.l33t()
            form.Show()
            Dim output = Box(form, "output")
            ' Calls the protected OnMouseUp through reflection to simulate a left click at (5, 5).
            Dim click = Sub() GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(output, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            output.SelectionLength = 0
            click()
            Assert.Equal(output.Text, Clipboard.GetText())
            Dim part = output.Text.Substring(0, 3)
            output.Select(0, 3)
            click()
            Assert.Equal(part, Clipboard.GetText())
            ' Clearing the input empties the output, so the click after it must leave the
            ' clipboard holding the earlier selection.
            Box(form, "input").Text = ""
            click()
            Assert.Equal(part, Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Sub TimerKeepsChangingTheTitleToLeetForms()
        Using form As New l33t.l33t()
            form.Show()
            ' Range(-1, 5) yields levels -1 to 3, so the forms include the plain lowercase one.
            Dim forms = Enumerable.Range(-1, 5).Select(Function(l) CStr(form.leet("leet", l))).ToList()
            Dim titles As New HashSet(Of String)
            Dim until = Now.AddSeconds(3)
            ' DoEvents lets timer ticks run. The loop stops at three distinct titles or after
            ' three seconds.
            While Now < until And titles.Count < 3
                Application.DoEvents()
                titles.Add(form.Text)
            End While
            ' Dropping the startup title means at least two translated titles must have appeared.
            titles.Remove("l33t!")
            Assert.True(titles.Count >= 2)
            Assert.All(titles, Sub(t) Assert.Contains(t, forms))
        End Using
    End Sub

    <Fact>
    Sub AnotherProgramCallsLeetWithAddedRules()
        Dim translator As New l33t.l33t()
        translator.AddRule(700, 0, "dog", "hound")
        translator.AddRuleEx(100, 1, 1, "x", "%")
        ' "dog" becomes "hound", and the built-in rules then turn a into 4 and o into 0.
        Assert.Equal("4 h0und", translator.leet("a dog", 0))
        Assert.Equal("%", translator.leet("x", 1))
        Assert.False(translator.Visible)
    End Sub

    <Fact>
    Sub LevelsGateTheRulesAndTheSameTextGivesTheSameOutput()
        Dim translator As New l33t.l33t()
        ' Level -1 only lowercases.
        Assert.Equal("leet speak!", translator.leet("LEET Speak!", -1))
        Assert.Equal("l33t sp34k!", translator.leet("leet speak!", 0))
        Assert.DoesNotContain("l", translator.leet("leet", 1).ToString.ToLower)
        ' Translating other text in between must not change the result for the same input.
        Dim once = translator.leet(Sample, 3)
        translator.leet("something else entirely", 3)
        Assert.Equal(once, translator.leet(Sample, 3))
    End Sub

    <Fact>
    Sub TopRuleIsAppliedFromBuiltInAndReadBackRules()
        ' The first instance writes the file; the second reads it back and must give the same
        ' output.
        Assert.Equal("wh4t IF y00", New l33t.l33t().leet("what if you", 0))
        Assert.True(IO.File.Exists("l33trules.xml"))
        Assert.Equal("wh4t IF y00", New l33t.l33t().leet("what if you", 0))
    End Sub

    <Fact>
    Sub RulesFileIsReadAndEmptyPatternsAreNotApplied()
        WriteRules(Rule("x", "zz"), Rule("", "Q"))
        ' Because the loaded file replaces the built-in rules, "a" stays unchanged. The empty
        ' pattern adds no Q.
        Assert.Equal("zzazz", New l33t.l33t().leet("xax", 0))
    End Sub

    <Fact>
    Sub InvalidPatternKeepsLoadedRulesAndAppendsBuiltIn()
        WriteRules(Rule("x", "zz"), Rule("(", "Q"))
        ' "a" becomes "4" only because the built-in rules are appended after the loaded x rule.
        Assert.Equal("zz4", New l33t.l33t().leet("xa", 0))
    End Sub

    <Fact>
    Sub MalformedRulesFileFallsBackToBuiltInAndIsRewritten()
        IO.File.WriteAllText("l33trules.xml", "<not xml")
        ' The built-in rules translate the text, and the unreadable file is overwritten with them.
        Assert.Equal("h3ll0", New l33t.l33t().leet("hello", 0))
        Assert.Contains("<orig> if </orig>", IO.File.ReadAllText("l33trules.xml"))
    End Sub
End Class
