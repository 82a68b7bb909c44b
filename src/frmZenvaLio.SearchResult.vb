' Shows the rows behind a search-result tree node as an HTML page in the search browser when that
' node is selected. The handler resets the form's page state, highlights the chosen node, and
' loads a blank page. It then fetches rows with GetData, using the node's Tag and
' _strSearchString, and writes the document piece by piece with Document.Write. The row's
' ZenvaLioSureID picks between a chapter layout, with optional Arabic and transliteration lines
' plus two footnotes, and a plain text layout. Afterwards it renames the current tab, may scroll
' to an element with the id "first1", and sets _bHTMLLoaded.
Partial Public Class frmZenvaLio

    Private Sub trwZenvaLioArama_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trwZenvaLioArama.AfterSelect
        ' Nodes whose Tag is 0 load nothing. The previous page, colours and flags stay as they
        ' were.
        If e.Node.Tag = 0 Then
            Exit Sub
        End If

        ' These flags and counters are cleared before the new page is built. _bHTMLLoaded stays
        ' False until the whole document has been written.
        _bHTMLLoaded = False
        _nATagCount = 0
        _nLastATagPos = 0

        Dim i As Integer = 0

        ' Only the children of the first root node are reset to black, so exactly one of them ends
        ' up blue after the next line.
        For i = 0 To Me.trwZenvaLioArama.Nodes(0).Nodes.Count - 1 Step 1
            Me.trwZenvaLioArama.Nodes(0).Nodes(i).ForeColor = System.Drawing.Color.Black
        Next

        Me.trwZenvaLioArama.SelectedNode.ForeColor = Color.Blue

        Dim dt As DataRowCollection
        Dim obj As Object
        Dim sHTML As String

        sHTML = ""

        ' Load an empty page so the Document.Write calls below build a fresh document. Navigation
        ' runs asynchronously, so the writes wait until the blank page has loaded.
        Me.wbZenvaLioArama.Refresh()
        Me.wbZenvaLioArama.Navigate("about:blank")
        Do Until Me.wbZenvaLioArama.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop

        ' The second argument is False and the last is Nothing. Every row is expected to carry the
        ' chapter columns, and the first row alone supplies the page header and tab title.
        dt = GetData(e.Node.Tag, False, _strSearchString, Nothing)

        ' With no rows the browser keeps the blank page, the tab caption is unchanged and
        ' _bHTMLLoaded stays False.
        If dt.Count > 0 Then
            Dim nSureID As Integer

            nSureID = dt(0)("ZenvaLioSureID")

            ' The head declares UTF-8 so the Turkish and Arabic text written later displays
            ' correctly. It also defines GotFocus and LostFocus, which add and remove a 3px bottom
            ' border on whatever element calls them.
            sHTML = "<HTML><HEAD><meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8""/><SCRIPT LANGUAGE = ""JavaScript"">function GotFocus (object){object.style.borderBottom='3px solid #000000';} function LostFocus (object) {object.style.borderBottom='0px solid #000000';}</script></HEAD>" & _
                    "<TITLE>" & dt(0)("ZenvaLioSureAdi") & "</TITLE>" & _
                    "<body><table width=100%><tr><td><div align=""left""><b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Allâh İlminden Yansımalarla KUR'ÂN-I KERÎM ÇÖZÜMÜ</font></b></div></td><td><div align=""left""><b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">Kemal Demirci</font></b></div></td></tr></table><hr><br>"
            Me.wbZenvaLioArama.Document.Write(sHTML)

            ' A positive chapter id selects the full layout: the number and name, an optional
            ' Arabic name, and two lines marked with superscripts 1 and 2 that match the footnotes
            ' written after the loop.
            If nSureID > 0 Then
                sHTML = ("<table width=100%><tr><td><div align=""left""><b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">" & dt(0)("ZenvaLioSureID") & "-) " & dt(0)("ZenvaLioSureAdi") & "</font></b></div></td><td>")
                Me.wbZenvaLioArama.Document.Write(sHTML)

                If Me.chkArabicArama.Checked Then
                    sHTML = "<div align=""right""><font face=""Verdana, Tahoma, Helvetica""  size=""6"">" & dt(0)("ZenvaLioSureArapcaAdi") & "</font></div>"

                    Me.wbZenvaLioArama.Document.Write(sHTML)
                End If

                sHTML = "</td></tr><tr><td colspan=2>"
                Me.wbZenvaLioArama.Document.Write(sHTML)

                sHTML = "<P><strong><font face=""Verdana, Tahoma, Helvetica""  size=""2"">Euzü Billahi mineş şeytanir racim</font><sup><font size=""2"">1</font></sup></strong></P>"
                Me.wbZenvaLioArama.Document.Write(sHTML)

                sHTML = "<P><strong><font face=""Verdana, Tahoma, Helvetica""  size=""2"">BismillahirRahmânirRahiym</font><sup><font size=""2"">2</font></sup></strong></P>"
                Me.wbZenvaLioArama.Document.Write(sHTML)

                sHTML = "</td></tr></table><br>"
                Me.wbZenvaLioArama.Document.Write(sHTML)
            Else
                ' A chapter id of 0 or less gets only the name, with no Arabic name and no
                ' footnote lines.
                sHTML = "<table width=100%><tr><td><div align=""left""><b><font face=""Verdana, Tahoma, Helvetica""  size=""3"">" & dt(0)("ZenvaLioSureAdi") & "</font></b></div>"
                Me.wbZenvaLioArama.Document.Write(sHTML)

                sHTML = "</td></tr></table><br>"

                Me.wbZenvaLioArama.Document.Write(sHTML)
            End If

            Dim sTitle As String = dt(0)("ZenvaLioSureAdi").ToString

            ' Long names are cut to 30 characters. For example, a 35-character name keeps its
            ' first 27 characters and gains "...".
            If sTitle.Length > 30 Then
                sTitle = sTitle.Substring(0, 27) & "..."
            End If

            ' The caption is rebuilt from _sTabCaption1, the search tab's own title, each time, so
            ' chapter names do not pile up.
            Me.tbZenvaLio.TabPages(Me.tbZenvaLio.SelectedIndex).Text = _sTabCaption1 & " - " & sTitle & "  "

            ' Each row is read late-bound by column name, so the column names must match what
            ' GetData returns.
            For Each obj In dt
                Dim nAyetID As Integer
                Dim sArapca, sArapcaLatin, s As String
                Dim nAraplen, nArapcaLatinlen, nLen As Long

                nAyetID = obj("ZenvaLioAyetID")

                sArapca = ""
                sArapcaLatin = ""

                ' The Arabic columns are read only for the chapter layout. Otherwise both strings
                ' stay empty and their Replace calls do nothing.
                If nSureID > 0 Then
                    sArapca = obj("ZenvaLioArapca")
                    sArapcaLatin = obj("ZenvaLioArapcaLatin")
                End If

                s = obj("ZenvaLio")

                nAraplen = sArapca.Length
                nArapcaLatinlen = sArapcaLatin.Length
                nLen = s.Length

                If nAraplen < (((nSureID * nAyetID) / 2)) Then
                    nAraplen = nAraplen / 2
                Else
                    nAraplen = (nSureID * nAyetID) / 2
                End If

                If nArapcaLatinlen < (((nSureID * nAyetID) / 2)) Then
                    nArapcaLatinlen = nArapcaLatinlen / 2
                Else
                    nArapcaLatinlen = (nSureID * nAyetID) / 2
                End If

                If nLen < (((nSureID * nAyetID) / 2)) Then
                    nLen = nLen / 2
                Else
                    nLen = (nSureID * nAyetID) / 2
                End If

                If nAraplen = 0 Then
                    nAraplen = 1
                End If

                If nArapcaLatinlen = 0 Then
                    nArapcaLatinlen = 1
                End If

                If nLen = 0 Then
                    nLen = 1
                End If

                ' Each text field has the marker " ####N####" removed, where N is the chapter id
                ' times the verse id times 3. For example, chapter 2 and verse 5 give N = 30, so "
                ' ####30####" is stripped.
                sArapca = sArapca.Replace(" ####" & nSureID * nAyetID * 3 & "####", "")
                sArapcaLatin = sArapcaLatin.Replace(" ####" & nSureID * nAyetID * 3 & "####", "")
                s = s.Replace(" ####" & nSureID * nAyetID * 3 & "####", "")

                If nSureID > 0 Then
                    If Me.chkArabicArama.Checked Then
                        ' The Arabic text is written without ColorizeSearchString, so search
                        ' matches are highlighted only in the transliteration and main text. Each
                        ' Arabic block ends in a "#1" link whose text is white.
                        sHTML = "<div align=""right""><font face=""Scheherazade""  size=""6"">" & sArapca & "</font>&nbsp;&nbsp;&nbsp;<font face=""Scheherazade""  size=""5"">" & obj("ZenvaLioArapcaAyetID") & "&nbsp;&nbsp;&nbsp;</font><a href=""#1""><font color=""#FFFFFF"">1</font></a></div>"
                        Me.wbZenvaLioArama.Document.Write(sHTML)
                    End If

                    If Me.chkLatinArama.Checked Then
                        sHTML = "<div align=""right""><font face=""Verdana, Tahoma, Helvetica""  size=""2""><i>" & obj("ZenvaLioAyetID") & "-) " & ColorizeSearchString(sArapcaLatin) & "</i></font></div><br>"
                        Me.wbZenvaLioArama.Document.Write(sHTML)
                    End If
                End If

                ' The main text is written whatever the chapter id. Only the chapter layout puts
                ' the verse number in bold in front of it.
                If Me.chkKuranCozumuArama.Checked Then
                    If nSureID > 0 Then
                        sHTML = "<div align=""left""><font face=""Verdana, Tahoma, Helvetica""  size=""2""><b>" & obj("ZenvaLioAyetID") & "-) </b>" & ColorizeSearchString(s) & "</font></div><br>"
                    Else
                        sHTML = "<div align=""left""><font face=""Verdana, Tahoma, Helvetica""  size=""2"">" & ColorizeSearchString(s) & "</font></div><br>"
                    End If
                    Me.wbZenvaLioArama.Document.Write(sHTML)
                End If

                ' When both Arabic and main text are shown, an extra break is added between verses
                ' to keep consecutive verses apart.
                If Me.chkArabicArama.Checked And Me.chkKuranCozumuArama.Checked Then
                    sHTML = "<br>"
                    Me.wbZenvaLioArama.Document.Write(sHTML)
                End If
            Next

            ' These footnotes explain superscripts 1 and 2 from the header, so they are written
            ' only in the chapter layout that produced those marks.
            If nSureID > 0 Then
                sHTML = "<font face=""Verdana, Tahoma, Helvetica""  size=""2""><P align=right><a href='http://www.kuran-yazari.example' target=_blank><strong>www.kuran-yazari.example</strong></a></P></font><strong><sup><font size=""1"">1</font></sup></strong><font face=""Verdana, Tahoma, Helvetica""  size=""1""><b>İnsandaki vehim kuvvesinin şartlanmalarla &quot;yok&quot;u var, &quot;var&quot;ı yok olarak düşünmesi sonucu; insana kendini Allâh Esmâ`sı dışında bağımsız bir varlık ve beden kabul ettiren; bunun sonucu olarak da gökte bir tanrı kabulüne yönlendiren, taşlanmış şeytanî vesveselerden, Hakikatim olan Allâh Esmâ`sının koruyucu kuvvelerine sığınırım.</b></font> "
                Me.wbZenvaLioArama.Document.Write(sHTML)

                sHTML = "<font face=""Verdana, Tahoma, Helvetica""  size=""1""><p><strong><sup><font size=""1"">2</font></sup></strong><b>İsmi Allâh olanın, hakikatim olan Rahman ve Rahıym Esmâ`ları özellikleriyle...</b></p><br></font>"
                Me.wbZenvaLioArama.Document.Write(sHTML)
            End If

            ' Closing the document makes the page complete before the element lookup below.
            sHTML = "</body></HTML>"
            Me.wbZenvaLioArama.Document.Write(sHTML)

            ' When _bFromSearchContent is False and the page has an element with the id "first1",
            ' that element gets focus. The body is then scrolled to leave 25 pixels above it.
            If Not _bFromSearchContent Then
                If Not Me.wbZenvaLioArama.Document.All.Item("first1") Is Nothing Then
                    Me.wbZenvaLioArama.Document.All.Item("first1").Focus()
                    Me.wbZenvaLioArama.Document.Body.ScrollTop = Me.wbZenvaLioArama.Document.All.Item("first1").OffsetRectangle.Top - 25
                End If
            End If

            ' The flag is set only after a full page has been written. Any early exit leaves it
            ' False.
            _bHTMLLoaded = True
        End If
    End Sub

End Class
