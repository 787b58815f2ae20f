' Turns English text into leetspeak in a form. A table of regex rules is applied in priority order
' to the lowercased input; each rule has a priority, a minimum level, a probability and substitute
' strings, and higher levels add random capitals. init must run before l33tize: it fills the table
' from l33trules.xml, or from the built-in rules when loading fails, then sorts, trims and saves
' it back. The Load handler calls init, and leet calls it on first use. Random choices are
' reseeded from the text itself, so the same input and level give the same output. The level menu
' sets the shared l33tlevel and refreshes the output.
Imports System.Text.RegularExpressions

Imports System.Xml
Imports System.Xml.Serialization

Public Class l33t

    ''' <summary>
    ''' One rewrite rule. Priority decides the order in which rules run. Level is the lowest
    ''' translation level at which the rule applies, and prob is the chance that a match is
    ''' replaced. orig is a case-insensitive regex pattern, and subst holds the literal replacements
    ''' to pick from.
    ''' </summary>
    <Serializable()> _
    Public Structure l33tRuleDescriptor
        Implements IComparable

        Dim priority As Integer
        Dim level As Integer
        Dim prob As Single
        Dim orig As String
        Dim subst() As String

        ''' <summary>
        ''' Rebuilt from orig after loading because it is kept out of the XML; when it is Nothing,
        ''' l33tize skips the rule.
        ''' </summary>
        <NonSerialized(), XmlIgnore()> Dim origregexp As Regex

        ''' <summary>
        ''' Orders by descending priority, then descending level, so Array.Sort in init puts 600
        ''' before 500 and, within 100, the level 3 "a" rule before the level 0 one.
        ''' </summary>
        Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            If TypeOf obj Is l33tRuleDescriptor Then
                If priority = obj.priority Then
                    Return -level.CompareTo(obj.level)
                Else
                    Return -priority.CompareTo(obj.priority)
                End If
            Else
                Throw New ArgumentException("Object is not a l33tRuleDescriptor")
            End If
        End Function
    End Structure

    ''' <summary>
    ''' Slot 0 starts empty with no regex; init sorts it in among the rules and l33tize skips it.
    ''' </summary>
    Dim rule(0) As l33tRuleDescriptor

    ''' <summary>
    ''' Same as AddRuleEx with one substitute, but the probability comes last here and defaults to
    ''' 1.
    ''' </summary>
    Public Sub AddRule(ByVal pr As Integer, ByVal l As Integer, ByVal orig As String, ByVal subst As String, Optional ByVal prob As Single = 1)
        AddRuleEx(pr, l, prob, orig, subst)
    End Sub

    Public Sub AddRuleEx(ByVal pr As Integer, ByVal l As Integer, ByVal prob As Single, ByVal orig As String, ByVal ParamArray subst() As String)

        ' ReDim to upper bound rule.Length grows the array by exactly one slot, e.g. from 1 to 2,
        ' and the lines below fill the new last slot.
        ReDim Preserve rule(rule.Length)
        rule(rule.Length - 1).priority = pr
        rule(rule.Length - 1).level = l
        rule(rule.Length - 1).orig = orig
        rule(rule.Length - 1).subst = subst
        rule(rule.Length - 1).prob = prob
        ' orig is a regex, so dots and question marks are escaped in the built-in rules; subst is
        ' inserted literally by l33tize, so ^ or \ in it need no escaping.
        rule(rule.Length - 1).origregexp = New Regex(orig, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

    End Sub

    ''' <summary>
    ''' Word rules at 500 and 600 run before the letter rules at 100, so patterns like "dude" still
    ''' see plain letters. Punctuation rules at 200 run earlier still, and the rules at 50 and 51
    ''' then rework the exclamation runs those produced.
    ''' </summary>
    Private Sub HardCodedRules()

        AddRuleEx(100, 0, 1, "a", "4")
        AddRuleEx(100, 2, 0.5, "a", "^", "@", "à", "ä")
        AddRuleEx(100, 3, 0.5, "a", "/\", "|\", "/|", "/-\")

        AddRuleEx(100, 1, 1, "b", "8")
        AddRuleEx(100, 2, 0.5, "b", "13", "ß")

        AddRuleEx(100, 1, 0.5, "c", "ç")
        AddRuleEx(100, 2, 1, "c", "¢")
        AddRuleEx(100, 3, 0.5, "c", "(", "[", "<")

        AddRuleEx(100, 3, 1, "d", "|)", "[)")

        AddRuleEx(100, 0, 1, "e", "3")
        AddRuleEx(100, 1, 0.25, "e", "è", "é", "ë", "ê")
        AddRuleEx(100, 2, 0.5, "e", "&", "3")
        AddRuleEx(100, 3, 0.25, "e", "Ξ")

        AddRuleEx(100, 2, 1, "f", "ph", "/=", "|=")

        AddRuleEx(100, 1, 1, "g", "6")
        AddRuleEx(100, 2, 1, "g", "9")
        AddRuleEx(100, 3, 0.5, "g", "(_+")

        AddRuleEx(100, 3, 1, "h", "|-|", "]-[", "]~[", "|~|", ")-(")

        AddRuleEx(100, 2, 1, "i", "!")
        AddRuleEx(100, 3, 1, "i", "|", "][")

        AddRuleEx(100, 3, 1, "j", "_|", "_/")

        AddRuleEx(100, 3, 1, "k", "|<", "}<", "]<")

        AddRuleEx(100, 1, 1, "l", "1")
        AddRuleEx(100, 2, 0.25, "l", "£")
        AddRuleEx(100, 3, 1, "l", "|_")

        AddRule(100, 3, "m", "|\/|")

        AddRule(100, 3, "n", "|\|")

        AddRuleEx(100, 0, 1, "o", "0")
        AddRuleEx(100, 3, 1, "o", "()", "[]")

        AddRule(100, 2, "p", "|*")

        AddRuleEx(100, 3, 1, "r", "Я")

        AddRule(100, 1, "s", "5")
        AddRule(100, 3, "s", "§")

        AddRule(100, 1, "t", "7")
        AddRule(100, 3, "t", "†", 0.5)

        AddRule(100, 3, "u", "|_|")

        AddRuleEx(100, 3, 1, "v", "\/", "|/", "\|")

        AddRuleEx(100, 3, 1, "w", "\/\/", "\V/", "\X/", "\|/")

        AddRuleEx(100, 3, 1, "x", "><", "}{")

        AddRuleEx(100, 2, 0.5, "z", "%")

        AddRuleEx(200, 1, 1, "\.", "!")

        AddRuleEx(200, 2, 1, "!", "!!!", "!!!!!")

        AddRuleEx(50, 1, 1, "!!!!", "!!!one!")

        AddRuleEx(51, 2, 0.25, "!!!!!", "!!!eleven!!!")

        AddRuleEx(51, 2, 1, "\?\?\?", "??//?", "?///?")

        AddRuleEx(50, 2, 0.25, "///", "/slash")

        AddRule(500, 0, "s ", "z ", 1)
        AddRule(500, 0, "rule", "rool", 1)
        AddRule(500, 0, "dude", "dood", 1)
        AddRule(500, 1, "ever ", "eva ", 1)
        AddRule(500, 0, " you", " yoo", 1)
        AddRule(500, 2, " you", " joo", 1)
        AddRule(500, 1, " yes ", " jo ", 1)
        AddRule(600, 0, " if ", " IF ", 1)
        AddRule(500, 2, "leet", "eleet", 1)
        AddRule(500, 2, " i ", " eye ", 1)
        AddRule(500, 2, " a ", " aye ", 1)
        AddRule(500, 2, " is ", " ist ", 1)
        AddRule(500, 2, " the ", " teh ", 1)
        AddRule(500, 1, " are ", " r ", 1)
        AddRule(500, 2, " what", " wat", 1)
        AddRule(500, 1, " porn ", " pron ", 1)
        AddRule(500, 2, " porn ", " prawn ", 1)
        AddRule(500, 1, " oh my god ", " omg ", 1)
        AddRule(500, 1, "hacker", "haxor", 1)
        AddRule(500, 1, "suck", "suxor", 1)
        AddRule(500, 2, " me ", " meh ", 1)
        AddRule(500, 1, " own", " pwnz", 1)
        AddRule(500, 0, " own", " ownz", 1)
        AddRuleEx(500, 1, 1, "fuck", "Fsck")

        ' Spaces are put around each line break first, so word rules that need a space also match
        ' at line ends. The priority 0 rule runs last and removes that padding.
        AddRule(600, 0, vbCrLf, " " & vbCrLf & " ", 1)
        AddRule(000, 0, " " & vbCrLf & " ", vbCrLf, 1)
    End Sub

    Private Sub init()

        rule.Initialize()

        Dim ruleCount As Integer

        ' Any failure while reading or parsing the file, including a missing file, falls back to
        ' the built-in rules.
        Try
            LoadRules()
        Catch ex As Exception
            HardCodedRules()
        End Try

        Array.Sort(rule)

        ' Rules flagged with priority -1 sort to the end. ReDim to upper bound ruleCount drops
        ' them but leaves one trailing slot: 40 rules with 2 flagged give ruleCount 38 and 39
        ' slots, and with none flagged an empty slot is added. l33tize never reads that last slot,
        ' and its empty orig gets it flagged again on the next load.
        ruleCount = rule.Length
        For Each r As l33tRuleDescriptor In rule
            If r.priority = -1 Then
                ruleCount -= 1
            End If
        Next

        ReDim Preserve rule(ruleCount)

        ' Writes the sorted, trimmed table back, so later runs load it instead of the built-in
        ' rules.
        SaveRules()

        Dim level
        level = -1
        ' Each menu entry is shown translated one level higher than the entry before, starting at
        ' -1. Any & is doubled so the menu does not read it as a mnemonic marker.
        For Each menu As ToolStripItem In l33tness.Items
            menu.Text = l33tize(menu.Text, level).ToString.Replace("&", "&&")
            level += 1
        Next

        hardl33tbtn.Checked = True

        Me.Icon = My.Resources.l33ticon

        ' Lets leet skip init once the form has set up the rules.
        inited = True
    End Sub

    Private Sub LoadRules()
        Dim rulez As XmlSerializer
        ' Using closes the file also when Deserialize fails, so SaveRules can rewrite it.
        Using readStream As System.IO.Stream = System.IO.File.Open("l33trules.xml", IO.FileMode.Open)
            rulez = New XmlSerializer(GetType(l33tRuleDescriptor()))
            ' Replaces the whole table, including the empty starting slot.
            rule = CType(rulez.Deserialize(readStream), l33tRuleDescriptor())
        End Using
        For i = 0 To rule.Length - 1
            ' Entries without a pattern, such as the spare slots saved by init, get priority -1 so
            ' that init drops them.
            If rule(i).orig Is Nothing Or rule(i).orig = "" Then
                rule(i).priority = -1
            Else
                rule(i).origregexp = New Regex(rule(i).orig, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            End If
        Next
    End Sub

    Private Sub SaveRules()
        Dim rulez As XmlSerializer
        Dim writeStream As System.IO.Stream = System.IO.File.Open("l33trules.xml", IO.FileMode.Create)
        rulez = New XmlSerializer(GetType(l33tRuleDescriptor()))
        rulez.Serialize(writeStream, rule)
        writeStream.Close()
    End Sub

    Private Sub input_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles input.TextChanged
        ' The whole text is retranslated on every change; seeding from the text keeps earlier
        ' parts of the output from changing.
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    Private Function l33tize(ByVal inp As String, ByVal level As Integer)
        Dim m As Match
        Dim r As Object
        Dim s As Object
        Dim tmp As String

        ' Lowercasing lets rules be written in lower case. The ten spaces of padding let rules
        ' that need a space around a word match at the start and end of the input, and Trim
        ' removes them at the end.
        tmp = Space(10) & LCase(inp) & Space(10)

        ' Each rule works on the output of the rules before it. A rule applies when its level is
        ' at most the requested one, so level 3 includes every lower level and -1 applies none of
        ' the built-in rules. The spare last slot is skipped.
        For i = 0 To rule.Length - 2
            If rule(i).level <= level And rule(i).origregexp IsNot Nothing Then
                m = rule(i).origregexp.Match(tmp)
                While m.Success
                    ' Reseeding from the character before the match makes the choice repeatable
                    ' for the same text.
                    Rnd(-1)
                    Randomize(Asc(Mid(tmp, m.Index, 1)))
                    ' CInt rounds, so the first and last substitutes get half the share of the
                    ' others. With four substitutes, Rnd()*3 gives 0 below 0.5, 1 up to 1.5, 2 up
                    ' to 2.5 and 3 above that.
                    r = CInt(Rnd() * (rule(i).subst.Length - 1))
                    ' With prob 1 the test always passes; with 0.25, about one match in four is
                    ' replaced.
                    If Rnd() < rule(i).prob Then
                        ' m.Index is zero-based and Mid is one-based, so this keeps the m.Index
                        ' characters before the match and everything after it.
                        tmp = Mid(tmp, 1, m.Index) & rule(i).subst(r) & Mid(tmp, m.Index + m.Length + 1)
                        ' The search resumes at m.Index + Len(subst) - m.Length + 1. For a
                        ' one-letter pattern that is just past the inserted text: "a" at 12
                        ' replaced by "/-\" resumes at 15.
                        m = rule(i).origregexp.Match(tmp, m.Index + Len(rule(i).subst(r)) - m.Length + 1)
                    Else
                        ' The match is left as it is, so the search goes on right after it.
                        m = m.NextMatch()
                    End If
                End While
            End If
        Next

        ' From level 1 up, a character is uppercased when its draw exceeds 0.5. The first draw
        ' uses seed 32, and each later one comes after reseeding from the previous character, so
        ' the casing is repeatable.
        If level > 0 Then
            Rnd(-1)
            Randomize(32)
            For i = 1 To Len(tmp)
                s = Rnd()
                Rnd(-1)
                Randomize(Asc(Mid(tmp, i, 1)))
                If s > 0.5 Then Mid(tmp, i, 1) = UCase(Mid(tmp, i, 1))
            Next
        End If

        l33tize = Trim(tmp)
    End Function

    Private Sub titlechangetimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles titlechangetimer.Tick
        ' l33tize leaves the generator on a fixed seed, so it is reseeded from the clock first.
        ' CInt(Rnd()*5) gives 0 to 5, and Mod 5 folds 5 into 0, so each level from -1 to 3 comes
        ' up about one time in five.
        Randomize()
        Me.Text = l33tize("leet", CInt(Rnd() * 5) Mod 5 - 1)
    End Sub


    ''' <summary>
    ''' Level used by the input box; the menu handlers set it to values from -1 to 3.
    ''' </summary>
    Dim l33tlevel As Integer = 4
    Dim inited As Boolean = False

    Private Sub l33tform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono's TextBox has a default ContextMenu that would win over the l33tness ContextMenuStrip.
        output.ContextMenu = Nothing
        init()
        input.Text = "multi-level english-2-leet-translator"
    End Sub

    Private Sub output_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles output.MouseUp
        ' With nothing selected, the whole output is copied. The empty check is needed because
        ' Clipboard.SetText rejects an empty string.
        If output.SelectionLength = 0 Then output.SelectAll()
        If output.SelectedText <> "" Then Clipboard.SetText(output.SelectedText)
    End Sub

    ''' <summary>
    ''' The five level handlers differ only in the item they check and the level they set; each then
    ''' retranslates the current input.
    ''' </summary>
    Private Sub notl33tbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles notl33tbtn.Click
        For Each menu As ToolStripMenuItem In l33tness.Items
            menu.Checked = False
        Next
        notl33tbtn.Checked = True
        l33tlevel = -1
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    Private Sub basicl33tbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles basicl33tbtn.Click
        For Each menu As ToolStripMenuItem In l33tness.Items
            menu.Checked = False
        Next
        basicl33tbtn.Checked = True
        l33tlevel = 0
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    Private Sub wayl33tbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wayl33tbtn.Click
        For Each menu As ToolStripMenuItem In l33tness.Items
            menu.Checked = False
        Next
        wayl33tbtn.Checked = True
        l33tlevel = 1
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    Private Sub deepl33tbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deepl33tbtn.Click
        For Each menu As ToolStripMenuItem In l33tness.Items
            menu.Checked = False
        Next
        deepl33tbtn.Checked = True
        l33tlevel = 2
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    Private Sub hardl33tbtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hardl33tbtn.Click
        For Each menu As ToolStripMenuItem In l33tness.Items
            menu.Checked = False
        Next
        hardl33tbtn.Checked = True
        l33tlevel = 3
        output.Text = l33tize(input.Text, l33tlevel)
    End Sub

    ''' <summary>
    ''' Translates without the form's boxes. Runs init on first use, which also sets up the form's
    ''' menu and icon.
    ''' </summary>
    Public Function leet(ByVal text As String, ByVal l33tlevel As Integer)
        If Not inited Then init()
        Return l33tize(text, l33tlevel)
    End Function

End Class
