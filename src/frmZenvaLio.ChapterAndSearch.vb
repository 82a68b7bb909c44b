' Renders the rows of a chapter chosen in a tree view into embedded web browsers, and runs two
' searches over the same data. Choosing a node loads rows through GetData by the node's Tag. The
' page is then built from a series of Document.Write calls, with its parts chosen by the
' chkArabic, chkLatin and chkKuranCozumu check boxes. Both searches split the typed query into
' words and quoted phrases, attach related word forms from GetOrjWords, and give each term a
' highlight color, keeping the results in form fields that are rebuilt on every search.
' SearchString fills trwZenvaLioArama with matching chapters; SearchContentString reselects the
' chosen result node and scrolls to the element named second0.
Partial Public Class frmZenvaLio

    ''' <summary>
    ''' Builds the page in one of two modes. When _bFromLoadKitaplar is False it writes a complete
    ''' HTML document: a header, opening lines, the verses and closing notes. When it is True it
    ''' writes only bare verse lines, with no HTML wrapper, header or notes.
    ''' </summary>
    Private Sub trwZenvaLio_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trwZenvaLio.AfterSelect

        ' A node whose Tag equals 0 leaves the node colors, the browser and _bHTMLLoaded exactly
        ' as they were.
        If e.Node.Tag = 0 Then Exit Sub

        Dim counter As Integer

        'Node Fontu düzeltiliyor.
        _bHTMLLoaded = False
        ' Only the direct children of the first root node are reset to black. Nodes nested deeper
        ' keep whatever color they had.
        For counter = 0 To trwZenvaLio.Nodes(0).Nodes.Count - 1
            trwZenvaLio.Nodes(0).Nodes(counter).ForeColor = Color.Black
        Next
        ' SelectedNode is the node that raised this event, so exactly one of the reset nodes ends
        ' up highlighted in blue.
        trwZenvaLio.SelectedNode.ForeColor = Color.Blue

        Dim strTemp As String
        strTemp = ""

        'Refresh ediliyor.
        wbZenvaLio.Refresh()
        ' The page is built by successive Document.Write calls into this blank document. Tags
        ' opened in one write are closed in later ones, so the writes must keep their order.
        ' Navigation runs asynchronously, so the writes wait until the blank page has loaded.
        wbZenvaLio.Navigate("about:blank")
        ' Application.DoEvents processes queued user input and other events while waiting. This
        ' handler can therefore be entered again before this call finishes.
        Do Until wbZenvaLio.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop

        'O Sure verisini getir.
        Dim drAHKuranDatas As DataRowCollection = GetData(e.Node.Tag, False, Nothing, Nothing)

        'Eğer Kitaplar - Tabcontroldeki Kur'an çözümü alanına çift tıklanıyorsa tamamına bak
        If Not _bFromLoadKitaplar Then
            ' If GetData returns no rows, nothing is written, the browser stays on the blank page
            ' and _bHTMLLoaded stays False.
            If drAHKuranDatas.Count > 0 Then
                Dim SureID As Integer
                ' The chapter id is read from the first row only. All later choices in this branch
                ' (header form, Arabic and Latin columns, marker number, closing notes) assume
                ' every returned row shares this id.
                SureID = drAHKuranDatas(0)("ZenvaLioSureID")

                'Sure Adı
                strTemp = "<HTML>" & _
                          "<HEAD><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8""/></HEAD>" & _
                          "<TITLE>" & drAHKuranDatas(0)("ZenvaLioSureAdi") & "</TITLE>" & _
                          "<table width=100%>" & _
                          "<tr>" & _
                          "<td>" & _
                          "<div align=""left"">" & _
                          "<b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Allâh İlminden Yansımalarla KUR'ÂN-I KERÎM ÇÖZÜMÜ</font></b>" & _
                          "</div>" & _
                          "</td>" & _
                          "<td>" & _
                          "<div align=""left"">" & _
                          "<b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Kemal Aydın</font></b>" & _
                          "</div>" & _
                          "</td>" & _
                          "</tr>" & _
                          "</table>" & _
                          "<hr>" & _
                          "<br>" 'Ana sayfınınkiyle aynı olacak

                ' The opening table is written here. Every following write adds to the same
                ' document until the closing tag is written after the verses.
                wbZenvaLio.Document.Write(strTemp)

                'Eğer Kur'an çözümünün ilk suresi değilse veriyi göster.
                If SureID > 0 Then
                    ' This opens a two-cell table row: the left cell holds the numbered title. The
                    ' right cell is left open so the optional Arabic name can be written into it
                    ' before the cell is closed below.
                    strTemp = "<table width=100%>" & _
                              "<tr>" & _
                              "<td>" & _
                              "<div align=""left"">" & _
                              "<b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">" & drAHKuranDatas(0)("ZenvaLioSureID") & "-) " & drAHKuranDatas(0)("ZenvaLioSureAdi") & "</font></b>" & _
                                                "</div>" & _
                              "</td>" & _
                              "<td>"
                    wbZenvaLio.Document.Write(strTemp)

                    'Arapça literal yazısı
                    If chkArabic.Checked Then
                        strTemp = "<div align=""right"">" & _
                                      "<font face=""Verdana, Tahoma, Helvetica""  size=""6"">" & drAHKuranDatas(0)("ZenvaLioSureArapcaAdi") & "</font>" & _
                                  "</div>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If
                    ' Closes the name cell and opens a full-width row for the opening lines, which
                    ' is closed again after the second of them.
                    strTemp = "</td>" & _
                              "</tr>" & _
                              "<tr>" & _
                              "<td colspan=2>"
                    wbZenvaLio.Document.Write(strTemp)

                    ' The superscript 1 pairs with footnote 1, which is written after the verses
                    ' under the same SureID > 0 condition.
                    strTemp = "<P><strong>" & _
                                "<font face=""Verdana, Tahoma, Helvetica"">" & _
                                    "<font face=""Verdana, Tahoma, Helvetica""  size=""2"">" & _
                                        "Euzü Billahi mineş şeytanir racim" & _
                                    "</font>" & _
                                "</font>" & _
                                "<sup><font size=""2"">1</font></sup>" & _
                              "</strong></P>"
                    wbZenvaLio.Document.Write(strTemp)

                    ' Chapter 1 gets no second opening line. The same test guards footnote 2 at
                    ' the end, so the line and its note are always written together or omitted
                    ' together.
                    If Val(drAHKuranDatas(0)("ZenvaLioSureID")) <> 1 Then
                        strTemp = "<P><strong>" & _
                                    "<font face=""Verdana, Tahoma, Helvetica"">" & _
                                        "<font face=""Verdana, Tahoma, Helvetica""  size=""2"">" & _
                                            "BismillahirRahmânirRahiym" & _
                                        "</font>" & _
                                    "</font>" & _
                                    "<sup><font size=""2"">2</font></sup>" & _
                                  "</strong></P>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If
                    ' Closes the row, the table and the cell opened for the opening lines, so the
                    ' verse blocks start outside any table.
                    strTemp = "</td>" & _
                              "</tr>" & _
                              "</table>" & _
                              "<br>"
                    wbZenvaLio.Document.Write(strTemp)

                Else
                    'Sure başlığı
                    strTemp = "<table width=100%>" & _
                              "<tr>" & _
                              "<td>" & _
                              "<div align=""left"">" & _
                              "<b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">" & drAHKuranDatas(0)("ZenvaLioSureAdi") & "</font></b>" & _
                              "</div>"
                    ' For SureID of 0 or less only a plain title is written. There is no number,
                    ' Arabic name, opening lines or closing notes, and the verse loop also skips
                    ' the Arabic and Latin columns.
                    wbZenvaLio.Document.Write(strTemp)
                    strTemp = "</td>" & _
                              "</tr>" & _
                              "</table>" & _
                              "<br>"
                    wbZenvaLio.Document.Write(strTemp)
                End If
                'TabCaption ı düzeltelim.Truncate edelim.
                Dim sTab0Caption As String
                ' The name is cut to 27 characters plus "..." when longer than 30. A 35-character
                ' name becomes a 30-character caption text, while a 30-character name is kept
                ' whole.
                sTab0Caption = drAHKuranDatas(0)("ZenvaLioSureAdi").ToString
                If sTab0Caption.Length > 30 Then
                    sTab0Caption = sTab0Caption.Substring(0, 27) & "..."
                End If
                ' The caption is set on whichever tab page is currently selected, not on a fixed
                ' page. It keeps _sTabCaption0 as its prefix.
                tbZenvaLio.TabPages(tbZenvaLio.SelectedIndex).Text = _sTabCaption0 & " - " & sTab0Caption & "  "
                'Sure ayetleri yazdırılıyor.
                For Each drAHKuranData In drAHKuranDatas
                    Dim lAyetNo As Integer
                    ' The verse id and SureID together give the number of the marker that is
                    ' stripped from this row's text below.
                    lAyetNo = drAHKuranData("ZenvaLioAyetID")

                    Dim lArapcaLen As Long
                    Dim lArapcaLatinLen As Long
                    Dim strArapcaAyet As String
                    Dim strArapcaLatinAyet As String
                    strArapcaAyet = ""
                    strArapcaLatinAyet = ""
                    'Ortadaki ilk satır arapça 
                    If SureID > 0 Then
                        ' Arabic and Latin columns are read only for SureID > 0. Otherwise both
                        ' stay empty, and the Replace calls below act on empty strings.
                        strArapcaAyet = drAHKuranData("ZenvaLioArapca")
                        strArapcaLatinAyet = drAHKuranData("ZenvaLioArapcaLatin")
                    End If
                    Dim strAyet As String
                    ' The solution text column is read for every row, including rows whose SureID
                    ' is 0 or less.
                    strAyet = drAHKuranData("ZenvaLio")

                    lArapcaLen = strArapcaAyet.Length
                    lArapcaLatinLen = strArapcaLatinAyet.Length
                    Dim lAyetLen As Long
                    lAyetLen = strAyet.Length

                    If lArapcaLen < (SureID * lAyetNo) / 2 Then
                        lArapcaLen = lArapcaLen / 2
                    Else
                        lArapcaLen = SureID * lAyetNo / 2
                    End If
                    If lArapcaLatinLen < (SureID * lAyetNo) / 2 Then
                        lArapcaLatinLen = lArapcaLatinLen / 2
                    Else
                        lArapcaLatinLen = SureID * lAyetNo / 2
                    End If
                    If lAyetLen < (SureID * lAyetNo) / 2 Then
                        lAyetLen = lAyetLen / 2
                    Else
                        lAyetLen = SureID * lAyetNo / 2
                    End If
                    If lArapcaLen = 0 Then lArapcaLen = 1
                    If lArapcaLatinLen = 0 Then lArapcaLatinLen = 1
                    If lAyetLen = 0 Then lAyetLen = 1
                    'Yukarıdaki indexler ayetlerin tam ortalarını bulup o aralıktaki ### sayısını bulmak için.

                    'Önce Arapça - Latin ve Çözüm ayetin orta kısmındaki ####(SureID*AyetNo*3)#### kısmını atıyoruz.
                    strArapcaAyet = strArapcaAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    ' In these three Replace calls, * binds tighter than &, so the marker number
                    ' is computed first. For SureID 2 and verse 5, every " ####30####" (leading
                    ' space included) is removed. For SureID 0 the removed text is " ####0####".
                    strArapcaLatinAyet = strArapcaLatinAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    strAyet = strAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    If SureID > 0 Then
                        If chkArabic.Checked Then
                            ' The right-aligned Arabic block shows the verse text, its number from
                            ' ZenvaLioArapcaAyetID and a white "1" link to the anchor #1.
                            strTemp = "<div align=""right"">" & _
                                          "<font face=""Scheherazade""  size=""6"">" & strArapcaAyet & "</font>&nbsp;&nbsp;&nbsp;" & _
                                          "<font face=""Scheherazade""  size=""5"">" & drAHKuranData("ZenvaLioArapcaAyetID") & "&nbsp;&nbsp;&nbsp;</font>" & _
                                          "<a href=""#1""><font color=""#FFFFFF"">1</font></a>" & _
                                      "</div>"
                            wbZenvaLio.Document.Write(strTemp)
                        End If
                        If chkLatin.Checked Then
                            ' The Latin transliteration is numbered with ZenvaLioAyetID, not the
                            ' Arabic verse id used in the block above.
                            strTemp = "<div align=""right"">" & _
                                        "<font face=""Verdana, Tahoma, Helvetica""  size=""2""><i>" & drAHKuranData("ZenvaLioAyetID") & "-) " & strArapcaLatinAyet & "</i></font>" & _
                                      "</div><br>"
                            wbZenvaLio.Document.Write(strTemp)
                        End If
                    End If
                    'Kur'an çözümü var mı bu ayette
                    If chkKuranCozumu.Checked Then
                        ' Only real chapters get a bold verse number in front of the solution
                        ' text. Rows with SureID 0 or less show the text alone.
                        If SureID > 0 Then
                            strTemp = "<div align=""left"">" & _
                                        "<font face=""Verdana, Tahoma, Helvetica""  size=""2""><b>" & drAHKuranData("ZenvaLioAyetID") & "-) </b>" & strAyet & "</font>" & _
                                      "</div><br>"
                        Else
                            strTemp = "<div align=""left"">" & _
                                        "<font face=""Verdana, Tahoma, Helvetica""  size=""2"">" & strAyet & "</font>" & _
                                      "</div><br>"
                        End If
                        wbZenvaLio.Document.Write(strTemp)
                    End If

                    ' The extra break is added only when both the Arabic and solution parts are
                    ' shown, to separate one verse's group from the next.
                    If chkArabic.Checked And chkKuranCozumu.Checked Then
                        strTemp = "<br>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If
                Next

                'Sure bittiyse son kısmı ekleyelim.
                If SureID > 0 Then
                    ' The closing notes are written under the same SureID > 0 condition as the
                    ' opening lines and their superscripts.
                    strTemp = "<font face=""Verdana, Tahoma, Helvetica""  size=""2""><P align=right><a href='http://www.yazar-sitesi.example' target=_blank><strong>www.yazar-sitesi.example</strong></a></P></font>" & _
                                "<strong>" & _
                                    "<sup><font size=""1"">1</font></sup>" & _
                                "</strong>" & _
                                "<font face=""Verdana, Tahoma, Helvetica""  size=""1"">" & _
                                    "<b>İnsandaki vehim kuvvesinin şartlanmalarla &quot;yok&quot;u var, &quot;var&quot;ı yok olarak düşünmesi sonucu; insana kendini Allâh Esmâ`sı dışında bağımsız bir varlık ve beden kabul ettiren; bunun sonucu olarak da gökte bir tanrı kabulüne yönlendiren, taşlanmış şeytanî vesveselerden, Hakikatim olan Allâh Esmâ`sının koruyucu kuvvelerine sığınırım.</b>" & _
                                "</font> "
                    wbZenvaLio.Document.Write(strTemp)

                    ' This mirrors the Val test on the opening lines, so chapter 1 gets footnote 1
                    ' but never footnote 2.
                    If drAHKuranDatas(0)("ZenvaLioSureID") <> 1 Then
                        strTemp = "<font face=""Verdana, Tahoma, Helvetica""  size=""1"">" & _
                                    "<p>" & _
                                        "<strong>" & _
                                            "<sup><font size=""1"">2</font></sup>" & _
                                        "</strong>" & _
                                        "<b>" & _
                                            "İsmi Allâh olanın, hakikatim olan Rahman ve Rahıym Esmâ`ları özellikleriyle..." & _
                                        "</b>" & _
                                    "</p>" & _
                                    "<br>" & _
                                    "</font>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If
                End If

                'HTML i kapat
                strTemp = "</HTML>"
                ' Closes the document opened by the first write of this branch.
                wbZenvaLio.Document.Write(strTemp)
                wbZenvaLio.Refresh(WebBrowserRefreshOption.Completely)

                ' The flag turns True only after the whole page has been written, and it stays
                ' False on every earlier exit.
                _bHTMLLoaded = True
            End If
        Else 'Kitaplar - Tabcontroldeki Kur'an çözümü alanına çift tıklanıyorsa tamamına bak
            ' This branch writes straight into the blank page with no html, header or title parts.
            ' The Arabic column is never written here; chkArabic only adds spacing.
            If drAHKuranDatas.Count > 0 Then
                Dim SureID As Integer
                SureID = drAHKuranDatas(0)("ZenvaLioSureID")
                'Sure ayetleri yazdırılıyor.
                For Each drAHKuranData In drAHKuranDatas
                    Dim lAyetNo As Integer
                    lAyetNo = drAHKuranData("ZenvaLioAyetID")

                    Dim lArapcaLen As Long
                    Dim lArapcaLatinLen As Long
                    Dim strArapcaAyet As String
                    Dim strArapcaLatinAyet As String
                    strArapcaAyet = ""
                    strArapcaLatinAyet = ""

                    'Ortadaki ilk satır arapça 
                    If SureID > 0 Then
                        ' As in the full mode, Arabic and Latin columns are read only for SureID >
                        ' 0.
                        strArapcaAyet = drAHKuranData("ZenvaLioArapca")
                        strArapcaLatinAyet = drAHKuranData("ZenvaLioArapcaLatin")
                    End If
                    Dim strAyet As String
                    strAyet = drAHKuranData("ZenvaLio")

                    lArapcaLen = strArapcaAyet.Length
                    lArapcaLatinLen = strArapcaLatinAyet.Length
                    Dim lAyetLen As Long
                    lAyetLen = strAyet.Length

                    If lArapcaLen < (SureID * lAyetNo) / 2 Then
                        lArapcaLen = lArapcaLen / 2
                    Else
                        lArapcaLen = SureID * lAyetNo / 2
                    End If
                    If lArapcaLatinLen < (SureID * lAyetNo) / 2 Then
                        lArapcaLatinLen = lArapcaLatinLen / 2
                    Else
                        lArapcaLatinLen = SureID * lAyetNo / 2
                    End If
                    If lAyetLen < (SureID * lAyetNo) / 2 Then
                        lAyetLen = lAyetLen / 2
                    Else
                        lAyetLen = SureID * lAyetNo / 2
                    End If
                    If lArapcaLen = 0 Then lArapcaLen = 1
                    If lArapcaLatinLen = 0 Then lArapcaLatinLen = 1
                    If lAyetLen = 0 Then lAyetLen = 1
                    'Yukarıdaki indexler ayetlerin tam ortalarını bulup o aralıktaki ### sayısını bulmak için.

                    'Önce Arapça - Latin ve Çözüm ayetin orta kısmındaki ####(SureID*AyetNo*3)#### kısmını atıyoruz.
                    strArapcaAyet = strArapcaAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    ' The same marker, numbered SureID * verse * 3, is stripped in this mode too.
                    strArapcaLatinAyet = strArapcaLatinAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    strAyet = strAyet.Replace(" " & "####" & SureID * lAyetNo * 3 & "####", "")
                    If SureID > 0 Then
                        If chkLatin.Checked Then
                            ' The Latin line here is plain italic text with its verse number, with
                            ' no alignment or font markup.
                            strTemp = "<i>" & drAHKuranData("ZenvaLioAyetID") & "-) " & strArapcaLatinAyet & "</i><br>"
                            wbZenvaLio.Document.Write(strTemp)
                        End If
                    End If
                    'Kur'an çözümü var mı bu ayette
                    If chkKuranCozumu.Checked Then
                        ' The solution text is written without a verse number, followed by a
                        ' single line break.
                        strTemp = strAyet & "<br>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If

                    If chkArabic.Checked And chkKuranCozumu.Checked Then
                        strTemp = "<br>"
                        wbZenvaLio.Document.Write(strTemp)
                    End If
                Next
                ' No closing tag is written in this mode before the refresh.
                wbZenvaLio.Refresh(WebBrowserRefreshOption.Completely)

                ' _bHTMLLoaded becomes True only when at least one row was written, matching the
                ' full-page mode.
                _bHTMLLoaded = True
            End If
            'Burada tab title ayarlamaya gerek yok.
        End If

    End Sub

    ''' <summary>
    ''' Runs the chapter-list search on txtSearch.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchString()
    End Sub

    ''' <summary>
    ''' Runs the in-page search on txtSearchContent.
    ''' </summary>
    Private Sub btnSearchContent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchContent.Click

        SearchContentString()

    End Sub

    ''' <summary>
    ''' Parses txtSearch into _strSearchString: plain words first, then quoted phrases. It fills
    ''' _colSameWords and _colColorized for those terms, then lists the chapters GetData finds for
    ''' them in trwZenvaLioArama.
    ''' </summary>
    Private Sub SearchString()
        'Searchlistesinin içini boşalt.
        Dim i, j As Integer

        Dim strTemp As String
        ' The search text is changed in place below: quotes may be appended and phrases removed.
        strTemp = txtSearch.Text

        Dim arrSearchTemp As String()

        Dim lCurrentPos, lStart, lEnd, lstrSearchStringStartIndex, lArraySize As Integer
        lCurrentPos = 0
        lStart = 0
        lEnd = 0
        lstrSearchStringStartIndex = 0
        lArraySize = 0

        Dim strWords As String
        Dim strOrjWords As String
        strWords = ""

        ' Both collections are replaced on every search, so terms from a previous search never
        ' carry over.
        _colSameWords = New Collection
        _colColorized = New Collection
        lstSearch.Visible = False

        Do While Not lCurrentPos = -1
            ' Quotes are taken in pairs, and the text between each pair becomes one phrase term;
            ' for ab "cd ef" gh the phrase is cd ef. An unpaired quote is closed at the end of the
            ' text, so ab "cd ef takes cd ef as the phrase.
            lCurrentPos = strTemp.IndexOf(""""c, lCurrentPos)
            If lCurrentPos > -1 Then
                lStart = lCurrentPos
                lCurrentPos = lCurrentPos + 1
                lCurrentPos = strTemp.IndexOf(""""c, lCurrentPos)
                ' Appending the missing quote makes the text contain the full quoted phrase, so
                ' the later Replace also strips it. For ab "cd ef, the text becomes ab "cd ef" and
                ' only ab stays as a plain word.
                If lCurrentPos = -1 Then strTemp = strTemp & """" : lCurrentPos = strTemp.Length - 1
                lEnd = lCurrentPos

                ReDim Preserve arrSearchTemp(lArraySize)
                ' Two adjacent quotes give an empty phrase, because the length lEnd - lStart - 1
                ' is 0.
                arrSearchTemp(lArraySize) = strTemp.Substring(lStart + 1, lEnd - lStart - 1)
                lArraySize += 1

                ' The scan resumes after the closing quote, so that quote is never taken as the
                ' opening of the next pair.
                lCurrentPos += 1
            End If
        Loop

        _strSearchString = Nothing

        'Kalanları aktar. Dikkat!!! LİSTE BOŞ GELEBİLİR!!!
        For i = 0 To lArraySize - 1
            ' Every occurrence of each quoted phrase, quotes included, is removed from the text.
            ' The rest is trimmed so that only plain words are left.
            strTemp = strTemp.Replace("""" & arrSearchTemp(i) & """", "").Trim
        Next

        ' RemoveEmptyEntries drops the gaps left by double spaces. An empty text gives a count of
        ' 0 and therefore an empty array.
        _strSearchString = strTemp.Split(" ", strTemp.Length, System.StringSplitOptions.RemoveEmptyEntries)

        'Boşlukları ayıkla. Yani iki boşluk koyunca otomatik eklenmesin
        For i = lstrSearchStringStartIndex To _strSearchString.Length - 1
            ' An entry that trims to empty, for example a tab, takes the next entry's value. If it
            ' is the last entry, the array is shortened by one instead.
            If _strSearchString(i).Trim = "" Then
                If i + 1 < _strSearchString.Length Then
                    _strSearchString(i) = _strSearchString(i + 1)
                Else
                    If _strSearchString.Length > 1 Then
                        ReDim Preserve _strSearchString(i - 1)
                    Else
                        ' This leaves one Nothing element. Nothing compares equal to "" in Visual
                        ' Basic string comparison, so the test below treats it as empty.
                        ReDim _strSearchString(0)
                    End If
                End If
            End If
        Next

        lstrSearchStringStartIndex = _strSearchString.Length
        'Eğer tek eleman varsa ve o : "" ise sil
        ' A lone empty entry is overwritten by the first phrase instead of being kept ahead of it.
        If lstrSearchStringStartIndex = 1 AndAlso _strSearchString(0) = "" Then
            lstrSearchStringStartIndex = 0
        End If
        'Sonuna ekle
        ReDim Preserve _strSearchString(lstrSearchStringStartIndex + lArraySize - 1)
        For i = lstrSearchStringStartIndex To lstrSearchStringStartIndex + lArraySize - 1
            _strSearchString(i) = arrSearchTemp(i - lstrSearchStringStartIndex)
        Next

        lstrSearchStringStartIndex = _strSearchString.Length
        'Aynı köklü kelimeleri ve renkleri ayarla
        strOrjWords = ""
        strWords = ""
        ' Each term, word or phrase alike, is sent to GetOrjWords to collect its related forms.
        For i = 0 To lstrSearchStringStartIndex - 1
            strWords = ""
            strOrjWords = _strSearchString(i)
            strWords = GetOrjWords(strOrjWords)
            'Eğer sadece aynı köklü kelimeleri getir seçili ise
            If chkOnlyAllWords.Checked Then
                'Bakalım her kelime için ddb ye yollayıp sadece birini alıyor muyuz?
                'Eğer birini alıyorsak o zaman kelimelere ### ekleyelim.
                Dim sAksanliHarfler() As String
                ' The "###"-joined list from GetOrjWords is split back into separate forms. An
                ' empty list gives an empty array and an empty strWords.
                sAksanliHarfler = strWords.Split("###", strWords.Length, System.StringSplitOptions.RemoveEmptyEntries)
                Dim jWord As Integer
                jWord = 0
                strWords = ""
                For jWord = 0 To sAksanliHarfler.Length - 1
                    ' The forms are rejoined with a space after each separator.
                    ' "###kitap###kitabı" becomes "### kitap### kitabı".
                    strWords = strWords & "### " & sAksanliHarfler(jWord)
                Next

                ' In this mode the term itself gets a leading space. That spaced value is what
                ' later becomes the key in _colColorized.
                _strSearchString(i) = " " & _strSearchString(i)
            End If
            ' Collection.Add throws on a duplicate key, hence the Contains check. Keys are trimmed
            ' and compared without case, so a repeated term keeps the forms from its first
            ' occurrence.
            If Not _colSameWords.Contains(_strSearchString(i).Trim) Then
                _colSameWords.Add(strWords, _strSearchString(i).Trim)
            End If
        Next

        'Renklendirme listesini ayarla
        j = 0
        For i = 0 To _strSearchString.Length - 1
            If Not _colColorized.Contains(_strSearchString(i)) Then
                ' Colors are taken from _strColor indexes 0 to 6 in turn. Seven distinct terms use
                ' indexes 0 to 6, and the eighth starts again at 0.
                _colColorized.Add(_strColor(j), _strSearchString(i))
                j += 1
                If j > 6 Then j = 0
            End If
        Next

        'Arama içeriğinde olan Sureleri listele
        Dim drAhKuranDatas As DataRowCollection
        ' The whole term array is passed, and each returned row becomes one chapter in the result
        ' tree.
        drAhKuranDatas = GetData(0, False, _strSearchString, Nothing)

        'Eğer Arama içeriğinde geçen sure varsa
        If drAhKuranDatas.Count > 0 Then
            'Sure bulunmuşsa sure listesini TreeView içinde gösterebiliriz.
            trwZenvaLioArama.Nodes.Clear()
            'Ana düğümü oluştur
            trwZenvaLioArama.Nodes.Add(New TreeNode("KUR'ÂN-I KERÎM ÇÖZÜMÜ"))
            ' Result nodes hang under this single root node, which is given no Tag.
            Dim nodeSureAhKurani As New TreeNode
            nodeSureAhKurani = trwZenvaLioArama.Nodes(0)
            Dim drRow As DataRow
            Dim j1 As Integer
            For Each drRow In drAhKuranDatas
                ' j1 starts at 0 and is increased before use, so node keys are "1", "2" and so on,
                ' in row order. Each key is also used to look the node up and set its Tag.
                j1 += 1
                ' Rows with SureID 0 or less show their name alone. Others show "id-) name", as in
                ' the page header.
                If drRow("ZenvaLioSureID") <= 0 Then
                    nodeSureAhKurani.Nodes.Add(j1, drRow("ZenvaLioSureAdi"))
                    nodeSureAhKurani.Nodes(j1.ToString).Tag = drRow("ZenvaLioSureID")
                Else
                    nodeSureAhKurani.Nodes.Add(j1, drRow("ZenvaLioSureID") & "-) " & drRow("ZenvaLioSureAdi"))
                    nodeSureAhKurani.Nodes(j1.ToString).Tag = drRow("ZenvaLioSureID")
                End If
            Next
            ' The browser gets a prompt to pick a chapter from the list; no results are rendered
            ' here.
            trwZenvaLioArama.ExpandAll()
            'Refresh ediliyor.
            wbZenvaLioArama.Refresh()
            wbZenvaLioArama.Navigate("about:blank")
            wbZenvaLioArama.Document.Write("<div align=""center""><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Sonuçları Yandaki Listeden Sure Adı Seçerek Görüntüleyebilirsiniz!</font></div>")
            wbZenvaLioArama.Refresh()
        Else
            'Sure bulunmamış
            trwZenvaLioArama.Nodes.Clear()
            'Refresh ediliyor.
            wbZenvaLioArama.Refresh()
            wbZenvaLioArama.Navigate("about:blank")
            ' With no matching rows, the tree is left empty and only a not-found message is
            ' written.
            wbZenvaLioArama.Document.Write("<div align=""center""><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Gösterilecek Sonuç Bulunamadı!</font></div>")
            wbZenvaLioArama.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Applies the same query parsing as SearchString, to txtSearchContent. It stores the results
    ''' in the Content fields and colors from _strContentColor, then re-raises selection on the
    ''' current result node and scrolls to the first match.
    ''' </summary>
    Private Sub SearchContentString()

        ' The flag stays True while the reselection below runs and is set back to False at the
        ' end.
        _bFromSearchContent = True

        'Searchlistesinin içini boşalt.
        Dim i, j As Integer

        Dim strTemp As String
        strTemp = txtSearchContent.Text

        Dim arrSearchTemp As String()

        Dim lCurrentPos, lStart, lEnd, lstrSearchStringStartIndex, lArraySize As Integer
        lCurrentPos = 0
        lStart = 0
        lEnd = 0
        lstrSearchStringStartIndex = 0
        lArraySize = 0

        Dim strWords As String
        Dim strOrjWords As String
        strWords = ""

        ' These collections are separate from the chapter-search ones, so this search leaves the
        ' chapter list's terms and colors untouched.
        _colContentSameWords = New Collection
        _colContentColorized = New Collection
        lstSearch.Visible = False

        Do While Not lCurrentPos = -1
            lCurrentPos = strTemp.IndexOf(""""c, lCurrentPos)
            If lCurrentPos > -1 Then
                lStart = lCurrentPos
                lCurrentPos = lCurrentPos + 1
                lCurrentPos = strTemp.IndexOf(""""c, lCurrentPos)
                ' As in SearchString, the missing quote is appended so the phrase and its quote
                ' are both removed from the plain words.
                If lCurrentPos = -1 Then strTemp = strTemp & """" : lCurrentPos = strTemp.Length - 1
                lEnd = lCurrentPos

                ReDim Preserve arrSearchTemp(lArraySize)
                arrSearchTemp(lArraySize) = strTemp.Substring(lStart + 1, lEnd - lStart - 1)
                lArraySize += 1

                lCurrentPos += 1
            End If
        Loop

        _strContentSearchString = Nothing

        'Kalanları aktar. Dikkat!!! LİSTE BOŞ GELEBİLİR!!!
        For i = 0 To lArraySize - 1
            strTemp = strTemp.Replace("""" & arrSearchTemp(i) & """", "").Trim
        Next

        ' An empty query gives an empty array here, and the later ReDim keeps it empty when there
        ' are no phrases.
        _strContentSearchString = strTemp.Split(" ", strTemp.Length, System.StringSplitOptions.RemoveEmptyEntries)

        'Boşlukları ayıkla. Yani iki boşluk koyunca otomatik eklenmesin
        For i = lstrSearchStringStartIndex To _strContentSearchString.Length - 1
            If _strContentSearchString(i).Trim = "" Then
                If i + 1 < _strContentSearchString.Length Then
                    _strContentSearchString(i) = _strContentSearchString(i + 1)
                Else
                    If _strContentSearchString.Length > 1 Then
                        ReDim Preserve _strContentSearchString(i - 1)
                    Else
                        ReDim _strContentSearchString(0)
                    End If
                End If
            End If
        Next

        lstrSearchStringStartIndex = _strContentSearchString.Length
        'Eğer tek eleman varsa ve o : "" ise sil
        If lstrSearchStringStartIndex = 1 AndAlso _strContentSearchString(0) = "" Then
            lstrSearchStringStartIndex = 0
        End If
        'Sonuna ekle
        ReDim Preserve _strContentSearchString(lstrSearchStringStartIndex + lArraySize - 1)
        For i = lstrSearchStringStartIndex To lstrSearchStringStartIndex + lArraySize - 1
            _strContentSearchString(i) = arrSearchTemp(i - lstrSearchStringStartIndex)
        Next

        lstrSearchStringStartIndex = _strContentSearchString.Length
        'Aynı köklü kelimeleri ve renkleri ayarla
        strOrjWords = ""
        strWords = ""
        For i = 0 To lstrSearchStringStartIndex - 1
            strWords = ""
            strOrjWords = _strContentSearchString(i)
            strWords = GetOrjWords(strOrjWords)
            'Eğer sadece aynı köklü kelimeleri getir seçili ise
            If chkOnlyAllWords.Checked Then
                'Bakalım her kelime için ddb ye yollayıp sadece birini alıyor muyuz?
                'Eğer birini alıyorsak o zaman kelimelere ### ekleyelim.
                Dim sAksanliHarfler() As String
                sAksanliHarfler = strWords.Split("###", strWords.Length, System.StringSplitOptions.RemoveEmptyEntries)
                Dim jWord As Integer
                jWord = 0
                strWords = ""
                For jWord = 0 To sAksanliHarfler.Length - 1
                    strWords = strWords & "### " & sAksanliHarfler(jWord)
                Next

                ' As in the chapter search, the term gets a leading space when only whole
                ' same-root words are wanted.
                _strContentSearchString(i) = " " & _strContentSearchString(i)
            End If
            If Not _colContentSameWords.Contains(_strContentSearchString(i).Trim) Then
                _colContentSameWords.Add(strWords, _strContentSearchString(i).Trim)
            End If
        Next

        'Renklendirme listesini ayarla
        j = 0
        For i = 0 To _strContentSearchString.Length - 1
            If Not _colContentColorized.Contains(_strContentSearchString(i)) Then
                ' Colors here come from _strContentColor, cycling through indexes 0 to 6.
                _colContentColorized.Add(_strContentColor(j), _strContentSearchString(i))
                j += 1
                If j > 6 Then j = 0
            End If
        Next

        'İlgili Süreyi göster
        Dim trCurrentNode As System.Windows.Forms.TreeNode
        ' TreeView raises AfterSelect only when the selection changes. Clearing and then restoring
        ' the same node makes the event fire again with the new content terms.
        trCurrentNode = trwZenvaLioArama.SelectedNode
        trwZenvaLioArama.SelectedNode = Nothing
        trwZenvaLioArama.SelectedNode = trCurrentNode
        'İlgili yere focu ver.
        If Not wbZenvaLioArama.Document.All("second0") Is Nothing Then
            wbZenvaLioArama.Document.All("second0").Focus()

            ' The body is scrolled so the element's top sits 25 pixels below the top edge of the
            ' view.
            wbZenvaLioArama.Document.Body.ScrollTop = wbZenvaLioArama.Document.All("second0").OffsetRectangle.Top - 25 'OffsetTop olmuyor.
        Else
            MsgBox("Aranan kelime(ler) bulunamadı.", MsgBoxStyle.Information, "Arama Sonucu")
        End If

        ' The flag is cleared only on this path. It is True only while this method runs.
        _bFromSearchContent = False

    End Sub

    ''' <summary>
    ''' Returns the related forms GetData finds for one term, each preceded by "###". With no rows
    ''' the result is an empty string.
    ''' </summary>
    Private Function GetOrjWords(ByVal sWord As String) As String
        'Kelimenin kökünü bul
        Dim strOrjWord As String
        Dim drAhKuranDatas As DataRowCollection
        strOrjWord = ""

        ' The word is passed as the fourth argument, so this lookup does not take a chapter id or
        ' a term array.
        drAhKuranDatas = GetData(0, False, Nothing, sWord)

        If drAhKuranDatas.Count > 0 Then
            For Each drAhKuranData In drAhKuranDatas
                sWord = drAhKuranData("Words").ToString
                ' Rows "a" and "b" give "###a###b". The leading separator is later dropped by
                ' RemoveEmptyEntries.
                strOrjWord = strOrjWord & "###" & sWord
            Next
        End If

        GetOrjWords = strOrjWord

    End Function

End Class
