Imports System.Text.RegularExpressions
Imports ZenvaLio

Public Class PagesTests
    ''' <summary>
    ''' What a browser shows: the text view that the stand-in holds.
    ''' </summary>
    Private Shared Function View(ByVal wb As Control) As TextBox
        ' Controls(0) is the TextBox that WebBrowser's constructor adds. Render fills its text
        ' from what was written, with tags dropped, entities decoded and a line break for each
        ' block tag.
        Return CType(wb.Controls(0), TextBox)
    End Function

    Private Shared Function Page(ByVal wb As Control) As String
        Return View(wb).Text
    End Function

    Private Shared Function Results(ByVal frm As frmZenvaLio) As String()
        ' Before any search has filled the tree there is no root node, so no results are given.
        ' Otherwise the names under the first root node are returned.
        If frm.trwZenvaLioArama.Nodes.Count = 0 Then Return {}
        Return frm.trwZenvaLioArama.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
    End Function

    ''' <summary>
    ''' Types a search on the search tab and starts it with the button, or with Enter.
    ''' </summary>
    Private Shared Function Search(ByVal frm As frmZenvaLio, ByVal sText As String, Optional ByVal bEnter As Boolean = False) As String()
        frm.tbZenvaLio.SelectedIndex = 1
        ' rdbClosed is checked while the text is typed and searched, and rdbOpened afterwards.
        ' SuggestionsFollowTheTypedWord shows that rdbClosed gives AutoCompleteMode.Suggest, which
        ' lists words without appending to the text.
        frm.rdbClosed.Checked = True
        frm.txtSearch.Text = sText
        ' Enter in txtSearch and the button are expected to give the same results, as the two
        ' quoted searches in SearchListsTheChaptersThatHoldTheWords check.
        If bEnter Then Ui.Key(frm.txtSearch, Keys.Enter) Else frm.btnSearch.PerformClick()
        frm.rdbOpened.Checked = True
        Return Results(frm)
    End Function

    Private Shared Function Chapter(ByVal tv As TreeView, ByVal sText As String) As TreeNode
        ' First throws InvalidOperationException when no chapter has exactly that text, so a
        ' missing chapter fails the test at once.
        Return tv.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = sText)
    End Function

    <Fact>
    Public Sub StartShowsTitlePageAndChapterTree()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main(True)
                   For Each wb As Control In {frm.wbZenvaLio, frm.wbZenvaLioArama}
                       ' Both browsers start on the same title page. The tree root uses a straight
                       ' apostrophe where the page text has a typographic one.
                       Assert.Contains("ALLÂH İLMİNDEN YANSIMALARLA", Page(wb))
                       Assert.Contains("KUR’ÂN-I KERÎM ÇÖZÜMÜ", Page(wb))
                   Next
                   Assert.Equal("KUR'ÂN-I KERÎM ÇÖZÜMÜ", frm.trwZenvaLio.Nodes(0).Text)
                   ' The chapters with ids -4 to -1 are shown by name alone; the numbered chapters
                   ' show as "N-) name".
                   Assert.Equal({"Önsöz", "Okuyucuya Not", "Kısaltmalar", "Giriş", "1-) Işık", "2-) Yol", "3-) Bahçe"},
                                frm.trwZenvaLio.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
               End Sub)
    End Sub

    <Fact>
    Public Sub ReadingShowsVersesAfterTheBoxes()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   frm.tbZenvaLio.SelectedIndex = 0
                   frm.trwZenvaLio.SelectedNode = Chapter(frm.trwZenvaLio, "2-) Yol")
                   Dim sPage As String = Page(frm.wbZenvaLio)
                   ' With all three texts chosen, the page holds the Arabic line, the
                   ' transliteration and the commentary, each verse numbered "N-) ", and no "####"
                   ' appears anywhere.
                   Assert.Contains("الطريق طويل والسير جميل", sPage)
                   Assert.Contains("1-) et-tariku tavilun ves-seyru cemil", sPage)
                   Assert.Contains("1-) Yol uzundur, ama yürüyen için her adım bir öğretmendir.", sPage)
                   Assert.Contains("BismillahirRahmânirRahiym", sPage)
                   Assert.DoesNotContain("####", sPage)
                   ' The tab caption ends in two spaces and is compared exactly.
                   Assert.Equal("KUR'ÂN-I KERÎM ÇÖZÜMÜ OKUMA - Yol  ", frm.TabPage1.Text)

                   frm.chkArabic.Checked = False
                   frm.chkLatin.Checked = False
                   frm.trwZenvaLio.SelectedNode = Chapter(frm.trwZenvaLio, "1-) Işık")
                   ' The page is read while Arabic and Latin are off. The asserts below show that,
                   ' without them, the Arabic name, the transliteration and the
                   ' BismillahirRahmânirRahiym line are all gone.
                   sPage = Page(frm.wbZenvaLio)
                   frm.chkArabic.Checked = True
                   frm.chkLatin.Checked = True
                   Assert.Contains("3-) Kendini tanıyan, yolun nereye gittiğini bilir; bu bilgi ona huzur verir.", sPage)
                   Assert.DoesNotContain("الضياء", sPage)
                   Assert.DoesNotContain("ed-diya", sPage)
                   Assert.DoesNotContain("BismillahirRahmânirRahiym", sPage)

                   frm.trwZenvaLio.SelectedNode = Chapter(frm.trwZenvaLio, "Önsöz")
                   sPage = Page(frm.wbZenvaLio)
                   Assert.Contains("Önsöz", sPage)
                   Assert.Contains("Bu kitap, okuyucunun kendi içindeki bilgiyi fark etmesi", sPage)
                   ' The Önsöz page is expected to hold its own text but no numbered verse and no
                   ' "Euzü" line.
                   Assert.DoesNotContain("1-) ", sPage)
                   Assert.DoesNotContain("Euzü", sPage)

                   frm.trwZenvaLio.SelectedNode = frm.trwZenvaLio.Nodes(0)
                   ' Selecting the root node is expected to leave both the page and the tab
                   ' caption as they were for Önsöz.
                   Assert.Equal(sPage, Page(frm.wbZenvaLio))
                   Assert.Equal("KUR'ÂN-I KERÎM ÇÖZÜMÜ OKUMA - Önsöz  ", frm.TabPage1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AtLeastOneTextStaysChosenOnBothTabs()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   For Each chk As CheckBox() In {New CheckBox() {frm.chkArabic, frm.chkLatin, frm.chkKuranCozumu},
                                                  New CheckBox() {frm.chkArabicArama, frm.chkLatinArama, frm.chkKuranCozumuArama}}
                       ' Captions are cleared for each tab, so each tab is checked for its own
                       ' single caption.
                       Ui.Captions.Clear()
                       chk(2).Checked = False
                       chk(0).Checked = False
                       chk(1).Checked = False
                       ' After all three boxes are unchecked in turn, the third is expected to be
                       ' checked again, with the "Kur'ân-ı Kerîm Çözümü" caption raised once.
                       Assert.True(chk(2).Checked)
                       Assert.Equal({"Kur'ân-ı Kerîm Çözümü"}, Ui.Captions)
                       chk(0).Checked = True
                       chk(1).Checked = True
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchListsTheChaptersThatHoldTheWords()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Assert.Equal({"Önsöz", "1-) Işık", "3-) Bahçe"}, Search(frm, "bilgi"))
                   ' A phrase in double quotes is found whether or not its closing quote is typed.
                   Assert.Equal({"1-) Işık"}, Search(frm, """kalbin içindeki""", True))
                   Assert.Equal({"1-) Işık"}, Search(frm, """kalbin içindeki"))
                   ' Without chkAllWords, a chapter holding either word is listed. With it, only
                   ' Giriş is listed, the one chapter expected to hold both words.
                   Assert.Equal({"Giriş", "1-) Işık", "2-) Yol", "3-) Bahçe"}, Search(frm, "yol bahçe"))
                   frm.chkAllWords.Checked = True
                   Assert.Equal({"Giriş"}, Search(frm, "yol bahçe"))
                   frm.chkAllWords.Checked = False

                   ' "tarik" is found in two chapters while chkLatinArama is on and in none while
                   ' it is off, so it occurs only in the transliteration.
                   Assert.Equal({"1-) Işık", "2-) Yol"}, Search(frm, "tarik"))
                   frm.chkLatinArama.Checked = False
                   Assert.Empty(Search(frm, "tarik"))
                   frm.chkLatinArama.Checked = True
                   ' After the box is checked again, the page is still expected to show the
                   ' no-result text left by the empty search.
                   Assert.Contains("Gösterilecek Sonuç Bulunamadı!", Page(frm.wbZenvaLioArama))

                   Assert.Equal({"1-) Işık", "3-) Bahçe"}, Search(frm, "ağ"))
                   frm.chkOnlyAllWords.Checked = True
                   ' chkOnlyAllWords narrows the chapters matching "ağ" from two to Bahçe alone.
                   Assert.Equal({"3-) Bahçe"}, Search(frm, "ağ"))
                   frm.chkOnlyAllWords.Checked = False
               End Sub)
    End Sub

    ''' <summary>
    ''' The ids of the hit anchors, in the order the page holds them.
    ''' </summary>
    Private Shared Function Anchors(ByVal frm As frmZenvaLio) As String()
        ' HtmlDocument.Body drops the head, the title and the html and body tags of what was
        ' written. The pattern keeps only anchors whose id is "first" followed by digits, in page
        ' order.
        Return Regex.Matches(frm.wbZenvaLioArama.Document.Body.OuterHtml, "<a id=""(first\d*)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray
    End Function

    <Fact>
    Public Sub ResultChapterWrapsHitsInColouredAnchors()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Search(frm, "bilgi")
                   frm.rdbAllSigns.Checked = True
                   frm.trwZenvaLioArama.SelectedNode = Chapter(frm.trwZenvaLioArama, "1-) Işık")
                   Dim sHtml As String = frm.wbZenvaLioArama.Document.Body.OuterHtml
                   Assert.Equal({"first1", "first2"}, Anchors(frm))
                   ' The hit takes the first colour, #00CC00, inside its anchor. The anchor closes
                   ' after the matched part, so the "yi" of "bilgiyi" stays outside it.
                   Assert.Contains("background-color: #00CC00"">bilgi</font></a>yi", sHtml)
                   Assert.Contains("Kalp, ışığı aldığında", Page(frm.wbZenvaLioArama))
                   Assert.Equal("KUR'ÂN-I KERÎM ÇÖZÜMÜ ARAMA - Işık  ", frm.TabPage2.Text)

                   ' rdbAllSigns shows verses such as "Kalp, ışığı aldığında" that have no hit.
                   ' rdbOnlyFinded keeps the hit verse but drops that one, and the anchors stay
                   ' first1 and first2 either way.
                   frm.rdbOnlyFinded.Checked = True
                   Assert.DoesNotContain("Kalp, ışığı aldığında", Page(frm.wbZenvaLioArama))
                   Assert.Contains("1-) Işık, kalbin içindeki bilgiyi gösterir.", Page(frm.wbZenvaLioArama))
                   Assert.Equal({"first1", "first2"}, Anchors(frm))
                   frm.rdbAllSigns.Checked = True
                   Assert.Contains("Kalp, ışığı aldığında", Page(frm.wbZenvaLioArama))
               End Sub)
    End Sub

    <Fact>
    Public Sub HitButtonsStepThroughTheHits()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Search(frm, "bilgi")
                   frm.trwZenvaLioArama.SelectedNode = Chapter(frm.trwZenvaLioArama, "3-) Bahçe")
                   ' HtmlElement.Focus selects through ShowText. ShowText scrolls to the end and
                   ' then back, so the start reaches the top of the view, and then selects the
                   ' span Render recorded between an element's opening and closing tags.
                   Dim tb As TextBox = View(frm.wbZenvaLioArama)
                   Dim nHits As Integer = Anchors(frm).Length
                   Assert.True(nHits >= 3)
                   ' Selecting the chapter already selects the first hit, so its start is taken
                   ' before any click and the loop makes nHits - 1 clicks.
                   Dim colStarts As New List(Of Integer) From {tb.SelectionStart}
                   For i As Integer = 2 To nHits
                       frm.btnDown.PerformClick()
                       Assert.StartsWith("bilgi", tb.SelectedText, StringComparison.OrdinalIgnoreCase)
                       colStarts.Add(tb.SelectionStart)
                   Next
                   Assert.Equal(colStarts.OrderBy(Function(n) n), colStarts)
                   Assert.Equal(nHits, colStarts.Distinct.Count)
                   ' For nHits = 3 with starts s0 < s1 < s2: Down from s2 wraps to s0, Up from s0
                   ' wraps to s2, and Up again gives s1, which is colStarts(nHits - 2).
                   frm.btnDown.PerformClick()
                   Assert.Equal(colStarts(0), tb.SelectionStart)
                   frm.btnUp.PerformClick()
                   Assert.Equal(colStarts(nHits - 1), tb.SelectionStart)
                   frm.btnUp.PerformClick()
                   Assert.Equal(colStarts(nHits - 2), tb.SelectionStart)
               End Sub)
    End Sub

    <Fact>
    Public Sub SearchWithinResultsColoursItsOwnHits()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Search(frm, "bilgi")
                   frm.trwZenvaLioArama.SelectedNode = Chapter(frm.trwZenvaLioArama, "1-) Işık")
                   frm.rdbClosed.Checked = True
                   frm.txtSearchContent.Text = "kalbin"
                   frm.btnSearchContent.PerformClick()
                   Dim sHtml As String = frm.wbZenvaLioArama.Document.Body.OuterHtml
                   ' The search within the chapter adds its own anchors, numbered from second0
                   ' with tabindex 0, and colours its hits #FF6636. The first search's #00CC00
                   ' hits stay.
                   Assert.Contains("<a id=""second0"" tabindex=""0""></a>", sHtml)
                   Assert.Contains("background-color: #FF6636"">kalbin</font>", sHtml)
                   Assert.Contains("background-color: #00CC00"">bilgi</font>", sHtml)
                   Assert.Empty(Ui.Captions)
                   ' As in the search box, an unclosed quote gives the same hit.
                   frm.txtSearchContent.Text = """kalbin"
                   frm.btnSearchContent.PerformClick()
                   Assert.Contains("background-color: #FF6636"">kalbin</font>", frm.wbZenvaLioArama.Document.Body.OuterHtml)

                   frm.txtSearchContent.Text = "yokyok"
                   Ui.Key(frm.txtSearchContent, Keys.Enter)
                   frm.rdbOpened.Checked = True
                   ' A word the chapter lacks raises one "Arama Sonucu" caption and removes the
                   ' earlier second anchors.
                   Assert.Equal({"Arama Sonucu"}, Ui.Captions)
                   Assert.DoesNotContain("second0", frm.wbZenvaLioArama.Document.Body.OuterHtml)
               End Sub)
    End Sub

    <Fact>
    Public Sub SuggestionsFollowTheTypedWord()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   frm.tbZenvaLio.SelectedIndex = 1
                   frm.rdbOpened.Checked = True
                   Assert.Equal(AutoCompleteMode.SuggestAppend, frm.txtSearch.AutoCompleteMode)
                   frm.txtSearch.Text = "ış"
                   frm.txtSearch.Select(2, 0)
                   ' Inserting through SelectedText leaves the caret after the new letter. Under
                   ' SuggestAppend, the list shows the three forms starting "ışı", and the rest of
                   ' the first form, "k", is appended and left selected.
                   frm.txtSearch.SelectedText = "ı"
                   Assert.True(frm.lstSearch.Visible)
                   Assert.Equal({"ışık", "ışığa", "ışığı"}, frm.lstSearch.Items.Cast(Of Object).Select(Function(o) o.ToString))
                   Assert.Equal("ışık", frm.txtSearch.Text)
                   Assert.Equal("k", frm.txtSearch.SelectedText)

                   ' Down and Up move through the listed words and write each one into the box.
                   Ui.Key(frm.txtSearch, Keys.Down)
                   Assert.Equal("ışığa", frm.txtSearch.Text)
                   Ui.Key(frm.txtSearch, Keys.Up)
                   Assert.Equal("ışık", frm.txtSearch.Text)
                   Ui.Key(frm.txtSearch, Keys.Escape)
                   Assert.False(frm.lstSearch.Visible)
                   frm.txtSearch.Text = "yo"
                   Ui.Key(frm.txtSearch, Keys.Enter)
                   Assert.False(frm.lstSearch.Visible)
                   Assert.Equal({"Giriş", "1-) Işık", "2-) Yol"}, Results(frm))
                   For Each txt As TextBox In {frm.txtSearch, frm.txtSearchContent}
                       txt.Text = "bilgi ışık"
                       txt.Select(5, 0)
                       ' In both boxes, a letter typed mid-text, here after "bilgi", adds no
                       ' suggestion. The caret stays right after it at 6, with nothing selected.
                       txt.SelectedText = "y"
                       Assert.Equal("bilgiy ışık", txt.Text)
                       Assert.Equal(6, txt.SelectionStart)
                       Assert.Equal(0, txt.SelectionLength)
                   Next

                   frm.rdbClosed.Checked = True
                   Assert.Equal(AutoCompleteMode.Suggest, frm.txtSearch.AutoCompleteMode)
                   frm.txtSearch.Text = "ış"
                   frm.txtSearch.Select(2, 0)
                   frm.txtSearch.SelectedText = "ı"
                   ' Under rdbClosed the mode is Suggest, so the list shows but nothing is
                   ' appended to "ışı".
                   Assert.Equal("ışı", frm.txtSearch.Text)
                   Assert.True(frm.lstSearch.Visible)
                   frm.txtSearch.Text = "bilgi ışığ"
                   ' Enter in the list replaces only the last word, "ışığ", with "ışığa" and keeps
                   ' "bilgi " before it.
                   Ui.Key(frm.lstSearch, Keys.Enter)
                   Assert.Equal("bilgi ışığa", frm.txtSearch.Text)

                   frm.txtSearchContent.Text = "bah"
                   Assert.True(frm.lstSearch.Visible)
                   ' The in-chapter box also lists capitalised forms, which the list for "bahç" in
                   ' MaintenanceTests does not hold.
                   Assert.Equal({"Bahçe", "Bahçıvan", "bahçe", "bahçededir", "bahçenin", "bahçıvan"}, frm.lstSearch.Items.Cast(Of Object).Select(Function(o) o.ToString))
                   frm.rdbOpened.Checked = True
               End Sub)
    End Sub

    <Fact>
    Public Sub ResizingLaysOutTheSearchBarAndTabClickFocusesSearch()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   frm.tbZenvaLio.SelectedIndex = 1
                   ' At 1200 × 700 the label shows and btnDown sits 5 pixels inside Panel3's right
                   ' edge. The search tree reaches down to 43 pixels from the tab control's
                   ' bottom.
                   frm.Size = New Drawing.Size(1200, 700)
                   Assert.True(frm.lblIcındeAra.Visible)
                   Assert.Equal(frm.Panel3.Width - frm.btnDown.Width - 5, frm.btnDown.Left)
                   Assert.Equal(frm.tbZenvaLio.Height - frm.trwZenvaLioArama.Top - 43, frm.trwZenvaLioArama.Height)
                   ' At 800 × 600 the label hides, btnDown moves to 3 pixels after btnUp, and
                   ' Panel3 is at most 641 pixels wide.
                   frm.Size = New Drawing.Size(800, 600)
                   Assert.False(frm.lblIcındeAra.Visible)
                   Assert.Equal(frm.btnUp.Left + frm.btnUp.Width + 3, frm.btnDown.Left)
                   Assert.True(frm.Panel3.Width <= 641)

                   ' A click on the tab control is expected to put focus in txtSearch.
                   Ui.Click(frm.tbZenvaLio)
                   Assert.Same(frm.txtSearch, frm.ActiveControl)
               End Sub)
    End Sub

    <Fact>
    Public Sub PhrasesFollowWordsInColourOrder()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Search(frm, """kalbin içindeki"" bilgi")
                   frm.trwZenvaLioArama.SelectedNode = Chapter(frm.trwZenvaLioArama, "1-) Işık")
                   Dim sHtml As String = frm.wbZenvaLioArama.Document.Body.OuterHtml
                   ' The word typed after the phrase still takes #00CC00, and the phrase takes
                   ' #FF9900.
                   Assert.Contains("#00CC00"">bilgi</font>", sHtml)
                   Assert.Contains("#FF9900"">kalbin içindeki</font>", sHtml)
                   ' Anchor ids run first1, first2 and onward with no gap, in page order, whether
                   ' the hits are words or phrases.
                   Assert.Equal(Enumerable.Range(1, Anchors(frm).Length).Select(Function(n) "first" & n), Anchors(frm))
               End Sub)
    End Sub
End Class
