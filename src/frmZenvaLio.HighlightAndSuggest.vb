' Builds highlighted HTML for search hits and runs the search box's word suggestions, along with
' the option checkboxes and the layout on resize. ColorizeSearchString reads the form's
' search-word arrays, synonym collections and color maps. It wraps each matched word in a colored
' anchor that can take focus, and numbers those anchors with the shared _nATagCount counter.
' txtSearch_KeyDown and txtSearch_TextChanged work together through the _bFromUpDown,
' _bFromBackSpace and _bFromListIndexChanged flags: a flag set by a key press makes the next
' TextChanged skip its suggestion work, and TextChanged guards itself while it rewrites the text.
' Enter hides the suggestion list and calls SearchString, and each three-box checkbox group is
' kept with at least one box checked.
Partial Public Class frmZenvaLio

#Region "Değişken tanımlamaları"
#End Region

#Region "Formun Controlleri"
#End Region

    'Gelen kelime veya kelimeleri renk(renkslike) değeri ile renklendirir
    Protected Function ColorizeSearchString(ByVal sString As String)
        ' Returns sString with each case-insensitive hit wrapped in a white-on-colored font tag
        ' inside an anchor. The words searched are the search words, their synonyms and, when
        ' _bFromSearchContent is set, the in-content search words. All hits are gathered first and
        ' replaced afterwards, and then every placeholder anchor is renumbered. The return type is
        ' not declared, so the marked-up string comes back as Object.
        Dim nStart, i, j, k As Integer ' sayıcı
        ' colWords and colColorizedText grow in step: item i of colColorizedText is the search
        ' word whose hit is item i of colWords, and that word later picks the color from
        ' _colColorized. The content pair works the same way with _colContentColorized.
        Dim colWords, colContentWords, colColorizedText As Collection
        Dim colContentColorizedText As Collection
        Dim strSearchWord As String = ""
        Dim strColor As String = ""
        Dim strNewSearchString() As String
        Dim strContentNewSearchString() As String
        Dim strSwap As String = ""
        k = 0

        colWords = New Collection
        colContentWords = New Collection
        colColorizedText = New Collection
        colContentColorizedText = New Collection

        ' Works on a copy so that sorting leaves _strSearchString in its own order.
        ReDim strNewSearchString(_strSearchString.Length - 1)
        For i = 0 To _strSearchString.Length - 1
            strNewSearchString(i) = _strSearchString(i)
        Next
        ' For each i, every j is visited and the pair is swapped when item i is shorter, which
        ' leaves the words ordered shortest first. Example with lengths 1, 2, 3: after i=0 they
        ' are 3, 1, 2; after i=1 they are 1, 3, 2; after i=2 they are 1, 2, 3.
        For i = 0 To _strSearchString.Length - 1
            For j = 0 To _strSearchString.Length - 1
                If strNewSearchString(i).Length < strNewSearchString(j).Length Then

                    strSwap = strNewSearchString(i)
                    strNewSearchString(i) = strNewSearchString(j)
                    strNewSearchString(j) = strSwap

                End If

            Next
        Next
        ' k walks the sorted words. strColor keeps the search word itself as the color key, so
        ' synonyms found below share their main word's color.
        While k <= strNewSearchString.Length - 1
            strSearchWord = strNewSearchString(k)
            strColor = strSearchWord
            k = k + 1
            nStart = 0

            ' Scans forward one hit at a time, with nStart jumping past each hit. Once nStart
            ' reaches the end, the count argument is zero, IndexOf returns -1 and the loop ends.
            Do While nStart > -1
                nStart = sString.IndexOf(strSearchWord, nStart, sString.Length - nStart, StringComparison.InvariantCultureIgnoreCase)

                If nStart > -1 Then
                    ' The key is the hit exactly as written in sString. Collection keys compare
                    ' without regard to case, so only the first spelling met is stored: "Rahman"
                    ' found first means a later "RAHMAN" is skipped here and is left to the casing
                    ' variants replaced further down.
                    If colWords.Contains(sString.Substring(nStart, strSearchWord.Length)) = False Then

                        colWords.Add(sString.Substring(nStart, strSearchWord.Length), sString.Substring(nStart, strSearchWord.Length))
                        colColorizedText.Add(strColor)
                    End If
                    nStart = nStart + strSearchWord.Length
                Else
                End If
            Loop
            ' _colSameWords maps a trimmed search word to a string of alternative words joined by
            ' "###". The string is split on that separator with empty pieces dropped, and each
            ' alternative is searched like the main word and recorded with the main word's color.
            If Me._colSameWords.Contains(strSearchWord.Trim) Then
                Dim strSameWords As String = _colSameWords(strSearchWord.Trim).ToString
                Dim strSameWordsArr() As String = strSameWords.Split("###", strSameWords.Length, StringSplitOptions.RemoveEmptyEntries)

                For i = 0 To strSameWordsArr.Length - 1
                    strSearchWord = strSameWordsArr(i)

                    nStart = 0

                    Do While nStart > -1
                        nStart = sString.IndexOf(strSearchWord, nStart, sString.Length - nStart, StringComparison.InvariantCultureIgnoreCase)

                        If nStart > -1 Then
                            If colWords.Contains(sString.Substring(nStart, strSearchWord.Length)) = False Then

                                colWords.Add(sString.Substring(nStart, strSearchWord.Length), sString.Substring(nStart, strSearchWord.Length))
                                colColorizedText.Add(strColor)
                            End If
                            nStart = nStart + strSearchWord.Length
                        Else

                        End If
                    Loop

                Next
            End If
        End While

        ' The words from the in-content search box go through the same collection pass, but into
        ' separate collections, so their colors come from _colContentColorized.
        If _bFromSearchContent Then
            'Eğer arama içinde ARA seçilmişse bu bloğu çalıştır.
            ReDim strContentNewSearchString(_strContentSearchString.Length - 1)
            For i = 0 To _strContentSearchString.Length - 1
                strContentNewSearchString(i) = _strContentSearchString(i)
            Next
            For i = 0 To _strContentSearchString.Length - 1
                For j = 0 To _strContentSearchString.Length - 1
                    If strContentNewSearchString(i).Length < strContentNewSearchString(j).Length Then

                        strSwap = strContentNewSearchString(i)
                        strContentNewSearchString(i) = strContentNewSearchString(j)
                        strContentNewSearchString(j) = strSwap

                    End If

                Next
            Next
            ' i is reused as the index into the sorted content words and is bumped before the
            ' synonym loop, which therefore counts with j.
            i = 0

            While i <= strContentNewSearchString.Length - 1
                strSearchWord = strContentNewSearchString(i)
                strColor = strSearchWord
                i = i + 1
                nStart = 0

                Do While nStart > -1
                    nStart = sString.IndexOf(strSearchWord, nStart, sString.Length - nStart, StringComparison.InvariantCultureIgnoreCase)

                    If nStart > -1 Then
                        If colContentWords.Contains(sString.Substring(nStart, strSearchWord.Length)) = False Then

                            colContentWords.Add(sString.Substring(nStart, strSearchWord.Length), sString.Substring(nStart, strSearchWord.Length))
                            colContentColorizedText.Add(strColor)

                        End If
                        nStart = nStart + strSearchWord.Length
                    Else
                    End If
                Loop
                If Me._colContentSameWords.Contains(strSearchWord.Trim) Then
                    Dim strSameWords As String = _colContentSameWords(strSearchWord.Trim).ToString
                    Dim strSameWordsArr() As String = strSameWords.Split("###", strSameWords.Length, StringSplitOptions.RemoveEmptyEntries)

                    For j = 0 To strSameWordsArr.Length - 1
                        strSearchWord = strSameWordsArr(j)

                        nStart = 0

                        Do While nStart > -1
                            nStart = sString.IndexOf(strSearchWord, nStart, sString.Length - nStart, StringComparison.InvariantCultureIgnoreCase)

                            If nStart > -1 Then
                                If colContentWords.Contains(sString.Substring(nStart, strSearchWord.Length)) = False Then

                                    colContentWords.Add(sString.Substring(nStart, strSearchWord.Length), sString.Substring(nStart, strSearchWord.Length))
                                    colContentColorizedText.Add(strColor)
                                End If
                                nStart = nStart + strSearchWord.Length
                            Else

                            End If
                        Loop

                    Next
                End If
            End While
            ' Content hits are replaced before the main hits. Only the first one also gets an
            ' empty anchor with id second0 and tabindex 0 in front of it.
            For i = 1 To colContentWords.Count
                strColor = _colContentColorized(colContentColorizedText(i))
                If i = 1 Then
                    sString = sString.Replace(colContentWords(i), "<a id=""second0"" tabindex=""0""></a><a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i) & "</font></a>")
                    ' String.Replace is case-sensitive, so the ToUpper, ToLower, ToUpperInvariant
                    ' and ToLowerInvariant forms are replaced as well. Each form is used only when
                    ' it differs from the stored text and from the forms already handled, so no
                    ' text is wrapped twice. For "Rahman", "RAHMAN" and "rahman" are replaced and
                    ' the invariant forms, being equal to them, are skipped. Under a culture such
                    ' as Turkish, "ilim" gives "İLİM" from ToUpper and "ILIM" from
                    ' ToUpperInvariant, so both are replaced.
                    If colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString Then
                        sString = sString.Replace(colContentWords(i).ToString.ToUpper, "<a id=""second0"" tabindex=""0""></a><a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToUpper & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToLower <> colContentWords(i).ToString And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToLower Then
                        sString = sString.Replace(colContentWords(i).ToString.ToLower, "<a id=""second0"" tabindex=""0""></a><a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToLower & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToUpperInvariant <> colContentWords(i).ToString And colContentWords(i).ToString.ToLower <> colContentWords(i).ToString.ToUpperInvariant And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToUpperInvariant Then
                        sString = sString.Replace(colContentWords(i).ToString.ToUpperInvariant, "<a id=""second0"" tabindex=""0""></a><a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToUpperInvariant & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToLowerInvariant <> colContentWords(i).ToString And colContentWords(i).ToString.ToUpperInvariant <> colContentWords(i).ToString.ToLowerInvariant And colContentWords(i).ToString.ToLower <> colContentWords(i).ToString.ToLowerInvariant And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToLowerInvariant Then
                        sString = sString.Replace(colContentWords(i).ToString.ToLowerInvariant, "<a id=""second0"" tabindex=""0""></a><a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToLowerInvariant & "</font></a>")
                    End If
                Else
                    ' Later content hits get the same casing variants as the first hit, but
                    ' without the second0 anchor.
                    sString = sString.Replace(colContentWords(i), "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colContentWords(i) & "</font></a>")
                    If colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString Then
                        sString = sString.Replace(colContentWords(i).ToString.ToUpper, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToUpper & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToLower <> colContentWords(i).ToString And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToLower Then
                        sString = sString.Replace(colContentWords(i).ToString.ToLower, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToLower & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToUpperInvariant <> colContentWords(i).ToString And colContentWords(i).ToString.ToLower <> colContentWords(i).ToString.ToUpperInvariant And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToUpperInvariant Then
                        sString = sString.Replace(colContentWords(i).ToString.ToUpperInvariant, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToUpperInvariant & "</font></a>")
                    End If
                    If colContentWords(i).ToString.ToLowerInvariant <> colContentWords(i).ToString And colContentWords(i).ToString.ToUpperInvariant <> colContentWords(i).ToString.ToLowerInvariant And colContentWords(i).ToString.ToLower <> colContentWords(i).ToString.ToLowerInvariant And colContentWords(i).ToString.ToUpper <> colContentWords(i).ToString.ToLowerInvariant Then
                        sString = sString.Replace(colContentWords(i).ToString.ToLowerInvariant, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF"" style=""background-color: " & strColor & """>" & colContentWords(i).ToString.ToLowerInvariant & "</font></a>")
                    End If

                End If
            Next
        End If

        ' The main search hits are replaced last, with the same casing variants and with colors
        ' looked up in _colColorized.
        For i = 1 To colWords.Count

            strColor = _colColorized(colColorizedText(i))


            sString = sString.Replace(colWords(i), "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colWords(i) & "</font></a>")
            If colWords(i).ToString.ToUpper <> colWords(i).ToString Then
                sString = sString.Replace(colWords(i).ToString.ToUpper, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colWords(i).ToString.ToUpper & "</font></a>")
            End If
            If colWords(i).ToString.ToLower <> colWords(i).ToString And colWords(i).ToString.ToUpper <> colWords(i).ToString.ToLower Then
                sString = sString.Replace(colWords(i).ToString.ToLower, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colWords(i).ToString.ToLower & "</font></a>")
            End If
            If colWords(i).ToString.ToUpperInvariant <> colWords(i).ToString And colWords(i).ToString.ToLower <> colWords(i).ToString.ToUpperInvariant And colWords(i).ToString.ToUpper <> colWords(i).ToString.ToUpperInvariant Then
                sString = sString.Replace(colWords(i).ToString.ToUpperInvariant, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colWords(i).ToString.ToUpperInvariant & "</font></a>")
            End If
            If colWords(i).ToString.ToLowerInvariant <> colWords(i).ToString And colWords(i).ToString.ToUpperInvariant <> colWords(i).ToString.ToLowerInvariant And colWords(i).ToString.ToLower <> colWords(i).ToString.ToLowerInvariant And colWords(i).ToString.ToUpper <> colWords(i).ToString.ToLowerInvariant Then
                sString = sString.Replace(colWords(i).ToString.ToLowerInvariant, "<a id=""first"" tabindex=""1""><font color=""#FFFFFF""  style=""background-color: " & strColor & """>" & colWords(i).ToString.ToLowerInvariant & "</font></a>")
            End If

        Next

        ' Every highlight was written with the same placeholder anchor. This loop gives each one a
        ' unique id firstN and tabindex N, plus GotFocus and LostFocus handlers. _nATagCount is
        ' not reset here, so numbering goes on from its current value: starting from 0, three
        ' highlights become first1, first2 and first3. The second0 anchor does not match the
        ' placeholder and keeps its id.
        nStart = 0
        Do While nStart > -1
            nStart = sString.IndexOf("<a id=""first"" tabindex=""1"">", nStart, sString.Length - nStart, StringComparison.InvariantCultureIgnoreCase)

            If nStart > -1 Then
                _nATagCount = _nATagCount + 1

                sString = sString.Substring(0, nStart) & "<a id=""first" & _nATagCount & """ tabindex=""" & _nATagCount & """ onFocus=""GotFocus(this)""  onBlur=""LostFocus(this)"">" & sString.Substring(nStart + "<a id=""first"" tabindex=""1"">".Length)
                ' Resumes the search after the rewritten tag, which no longer matches the
                ' placeholder.
                nStart = nStart + ("<a id=""first" & _nATagCount & """ tabindex=""" & _nATagCount & """ onFocus=""GotFocus(this)""  onBlur=""LostFocus(this)"">").Length

            Else
            End If
        Loop

        Return sString
    End Function


    ''' <summary>
    ''' If this change left chkArabic, chkLatin and chkKuranCozumu all unchecked, a message is shown
    ''' and chkKuranCozumu is checked again. That assignment raises its own CheckedChanged, which
    ''' finds a box checked and does nothing.
    ''' </summary>
    Private Sub chkArabic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArabic.CheckedChanged
        If chkArabic.Checked = False And chkLatin.Checked = False And chkKuranCozumu.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumu.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as chkArabic_CheckedChanged, over the same three boxes.
    ''' </summary>
    Private Sub chkLatin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLatin.CheckedChanged
        If chkArabic.Checked = False And chkLatin.Checked = False And chkKuranCozumu.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumu.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule; here the box being unchecked is the one that gets turned back on.
    ''' </summary>
    Private Sub chkKuranCozumu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKuranCozumu.CheckedChanged
        If chkArabic.Checked = False And chkLatin.Checked = False And chkKuranCozumu.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumu.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the search-tab group, with chkKuranCozumuArama as the box that gets checked
    ''' again.
    ''' </summary>
    Private Sub chkArabicArama_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkArabicArama.CheckedChanged
        If chkArabicArama.Checked = False And chkLatinArama.Checked = False And chkKuranCozumuArama.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumuArama.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as chkArabicArama_CheckedChanged.
    ''' </summary>
    Private Sub chkLatinArama_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLatinArama.CheckedChanged
        If chkArabicArama.Checked = False And chkLatinArama.Checked = False And chkKuranCozumuArama.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumuArama.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule; unchecking this box last turns it straight back on.
    ''' </summary>
    Private Sub chkKuranCozumuArama_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKuranCozumuArama.CheckedChanged
        If chkArabicArama.Checked = False And chkLatinArama.Checked = False And chkKuranCozumuArama.Checked = False Then
            MsgBox("En az bir seçim yapmalısınız.", MsgBoxStyle.Information, "Kur'ân-ı Kerîm Çözümü")
            chkKuranCozumuArama.Checked = True
        End If
    End Sub

    Private Sub tbZenvaLio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbZenvaLio.Click
        ' Clicking the tab at index 1 puts the caret in txtSearch.
        If tbZenvaLio.SelectedIndex = 1 Then 'Muhtevadan ara tabı seçilirse
            txtSearch.Focus()
        End If

    End Sub

    Private Sub frmZenvaLio_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Minimized is skipped, since the tab control's size then can't drive the layout. The tree
        ' views and panels fill the tab control less fixed margins of 43 pixels at the bottom and
        ' 11 at the right.
        If Me.WindowState = FormWindowState.Normal Or Me.WindowState = FormWindowState.Maximized Then
            trwZenvaLio.Height = tbZenvaLio.Height - trwZenvaLio.Top - 43
            trwZenvaLioArama.Height = tbZenvaLio.Height - trwZenvaLioArama.Top - 43
            Panel1.Height = tbZenvaLio.Height - Panel1.Top - 43
            Panel1.Width = tbZenvaLio.Width - Panel1.Left - 11
            Panel2.Height = tbZenvaLio.Height - Panel2.Top - 43
            Panel2.Width = tbZenvaLio.Width - Panel2.Left - 11

            ' Panel3 is sized from Panel2, so Panel2 has to be set first.
            Panel3.Height = Panel2.Height - Panel3.Top - 3
            Panel3.Width = Panel2.Width - Panel3.Left - 1

            If Panel3.Width > (641) Then 'Eğer alt panel genişiyse metin içinde ara bölümünün bütün nesnelerini görülür yap
                lblIcındeAra.Visible = True
                ' Placement runs leftward from btnDown, and each control is positioned from the
                ' one set before it, so the order of these assignments matters.
                btnUp.Left = Panel3.Width - btnUp.Width - btnDown.Width - 5
                btnDown.Left = Panel3.Width - btnDown.Width - 5
                lblSeparetor2.Left = Panel3.Width - btnUp.Width - btnDown.Width - lblSeparetor2.Width - 9
                btnSearchContent.Left = lblSeparetor2.Left - btnSearchContent.Width - 9
                txtSearchContent.Left = btnSearchContent.Left - txtSearchContent.Width - 3
                lblIcındeAra.Left = txtSearchContent.Left - lblIcındeAra.Width - 1
                lblSeparetor1.Left = lblIcındeAra.Left - lblSeparetor1.Width + 1
            Else
                ' On a narrow panel the label is hidden and the other controls flow left to right
                ' after rdbOnlyFinded, again each from the one before.
                lblSeparetor1.Left = rdbOnlyFinded.Left + rdbOnlyFinded.Width + 1
                lblIcındeAra.Visible = False
                txtSearchContent.Left = lblSeparetor1.Left + lblSeparetor1.Width + 3
                btnSearchContent.Left = txtSearchContent.Left + txtSearchContent.Width + 3
                lblSeparetor2.Left = btnSearchContent.Left + btnSearchContent.Width + 3
                btnUp.Left = lblSeparetor2.Left + lblSeparetor2.Width + 3
                btnDown.Left = btnUp.Left + btnUp.Width + 3

            End If
        End If
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        ' KeyDown sets these flags for arrow keys and for Back or Delete. The next TextChanged
        ' only clears the flag, so an arrow move or a deletion neither rebuilds the list nor
        ' completes the deleted letters back.
        If _bFromUpDown Then
            _bFromUpDown = False
            Exit Sub
        End If
        If _bFromBackSpace Then
            _bFromBackSpace = False
            Exit Sub
        End If
        ' _bFromListIndexChanged stays true while this handler runs, so the TextChanged raised
        ' when the completion below rewrites the text returns at once. Every exit path has to
        ' clear it again.
        If Me._bFromListIndexChanged Then Exit Sub
        Me._bFromListIndexChanged = True
        Dim bItemNotInLength As Boolean
        Dim i As Integer
        Dim nStart As Long
        Dim strSearch As String = ""

        ' Takes the word after the last space. Mid is 1-based, so LastIndexOf plus 2 is the first
        ' character after the space: for "rahman rah" the space is at 6 and Mid from 8 gives
        ' "rah". Text with no space, or whose only space is at the start, is used whole with
        ' quotes stripped.
        If Me.txtSearch.Text.LastIndexOf(" ") > 0 Then
            strSearch = Mid(txtSearch.Text, txtSearch.Text.LastIndexOf(" ") + 2)
        Else
            strSearch = txtSearch.Text.Replace("""", "")
        End If
        If strSearch.Trim.Length = 0 Then lstSearch.Visible = False : _bFromListIndexChanged = False : Exit Sub

        lstSearch.Items.Clear()
        bItemNotInLength = False
        'Seaching comes into text return result start

        If _sWordsArr.Length > 0 Then
            ' Starts at index 1, so _sWordsArr(0) is never offered. The length check keeps
            ' IndexOf's count inside the word. Searching only the first strSearch.Length
            ' characters can match only at index 0, which makes this a prefix test that ignores
            ' case.
            For i = 1 To _sWordsArr.Length - 1
                If _sWordsArr(i).Length >= strSearch.Length Then
                    If _sWordsArr(i).IndexOf(strSearch, 0, strSearch.Length, StringComparison.InvariantCultureIgnoreCase) > -1 Then
                        lstSearch.Items.Add(_sWordsArr(i))
                        ' Any suggestion longer than 26 characters widens the list from 203 to 421
                        ' pixels. Fifteen or more items make it 203 pixels tall instead of 103.
                        If _sWordsArr(i).Trim.Length > 26 Then
                            bItemNotInLength = True
                        End If
                    End If
                End If
            Next
        End If


        lstSearch.Top = txtSearch.Top + txtSearch.Height
        lstSearch.Left = txtSearch.Left
        If bItemNotInLength Then
            lstSearch.Width = 421
        Else
            lstSearch.Width = 203
        End If
        If lstSearch.Items.Count < 15 Then
            lstSearch.Height = 103
        Else
            lstSearch.Height = 203
        End If
        lstSearch.Visible = True

        'Seaching comes into text return result end
        If strSearch.Trim.Length > 0 Then
            ' FindString picks the first item that starts with the typed word. With no such item
            ' there is nothing to complete, so the list is hidden.
            lstSearch.SelectedIndex = lstSearch.FindString(strSearch)
            If Me.lstSearch.SelectedIndex = -1 Then
                nStart = txtSearch.SelectionStart
                lstSearch.Visible = False
            Else
                If rdbOpened.Checked Then 'Eğer cümle geliştirme secilmişse çalıştır
                    nStart = txtSearch.SelectionStart
                    ' Only the last word is completed, so only while the caret is at the end of the
                    ' text; an edit elsewhere leaves the text and the caret as they are.
                    If nStart > 0 And nStart = txtSearch.Text.Length Then
                        ' Everything before the typed word is kept and the word is replaced by the
                        ' selected item. Example: text "rah", caret 3, item "rahman" gives
                        ' "rahman".
                        If nStart >= strSearch.Length Then
                            txtSearch.Text = txtSearch.Text.Substring(0, nStart - strSearch.Length) & lstSearch.SelectedItem

                        End If

                        ' The selection starts at the old caret, so the letters already typed stay
                        ' unselected, the added remainder follows selected, and the next letter
                        ' typed overwrites it.
                        txtSearch.SelectionStart = nStart
                        txtSearch.SelectionLength = Len(txtSearch.Text) - (nStart) + Len(strSearch)
                    End If
                End If
            End If

        End If
        ' Releases the guard, so that the user's next edit is handled again.
        _bFromListIndexChanged = False
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        ' Cleared on every key, so only a Back or Delete pressed just before affects the next
        ' TextChanged.
        _bFromBackSpace = False
        If e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Then
            _bFromBackSpace = True
        ElseIf e.KeyCode = Keys.Down Then
            ' The flag is set only while the list selection moves here. The bounds check stops
            ' Down at the last item, and Up stops at index 0.
            _bFromUpDown = True
            If lstSearch.Items.Count > lstSearch.SelectedIndex + 1 Then
                lstSearch.SelectedIndex = lstSearch.SelectedIndex + 1
            End If
            e.Handled = False
            _bFromUpDown = False
        ElseIf e.KeyCode = Keys.Up Then
            _bFromUpDown = True
            If -1 < lstSearch.SelectedIndex - 1 Then
                lstSearch.SelectedIndex = lstSearch.SelectedIndex - 1
            End If
            e.Handled = False
            _bFromUpDown = False
        ElseIf e.KeyCode = Keys.Enter Then
            ' The list is hidden and repainted away before SearchString runs, so it is no longer
            ' shown over the results.
            lstSearch.Visible = False
            lstSearch.Refresh()
            Me.Refresh()
            SearchString()
        ElseIf e.KeyCode = Keys.Escape Then
            lstSearch.Visible = False
        End If
    End Sub

End Class
