' Drives word suggestions for the search boxes, a repeated update check, stepping through marked
' anchors in a results browser, and three bulk data jobs started from buttons. Typing in
' txtSearchContent fills lstSearch from _sWordsArr and may complete the last word in place, while
' picking an item in lstSearch writes it into txtSearch. The flags _bFromUpDown, _bFromBackSpace
' and _bFromListIndexChanged pass between these handlers so that a change one of them makes is not
' handled again by another. tmrChekXML calls GetXMLCheckVers until one check succeeds, and btnUp
' and btnDown share _nLastATagPos and _nATagCount to cycle through elements whose ids start at
' "first1". The data jobs open a connection for their writes and close it when done.
Partial Public Class frmZenvaLio

    ''' <summary>
    ''' The three flags are checked in order. A set _bFromUpDown or _bFromBackSpace skips exactly
    ''' one text change and then clears itself, while _bFromListIndexChanged is left as it is,
    ''' because it marks a change that this handler is making itself.
    ''' </summary>
    Private Sub txtSearchContent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchContent.TextChanged
        If _bFromUpDown Then
            _bFromUpDown = False
            Exit Sub
        End If

        If _bFromBackSpace Then
            _bFromBackSpace = False
            Exit Sub
        End If

        If _bFromListIndexChanged Then
            Exit Sub
        End If

        ' Set before the list is touched, so that setting lstSearch.SelectedIndex below, which
        ' raises lstSearch_SelectedIndexChanged, returns at once there, and so that rewriting the
        ' text below re-enters this handler only to exit at the check above. Both exits below
        ' clear it again.
        _bFromListIndexChanged = True
        Dim bSizeBigger As Boolean
        Dim i As Integer
        Dim u As Long
        Dim strAdd As String

        ' Mid is 1-based, so LastIndexOf + 2 starts just past the space: in "ab ka" the space is
        ' at 2 and Mid(text, 4) gives "ka". A space only at index 0, or no space, uses the whole
        ' text with double quotes removed; quotes are kept in the last-word case.
        If Me.txtSearchContent.Text.LastIndexOf(" ") > 0 Then
            'last word
            strAdd = Mid(Me.txtSearchContent.Text, Me.txtSearchContent.Text.LastIndexOf(" ") + 2)
        Else
            'first word
            strAdd = Me.txtSearchContent.Text.Replace("""", "")
        End If
        ' A blank fragment, as after a trailing space, hides the list and offers nothing.
        If strAdd.Trim.Length = 0 Then
            Me.lstSearch.Visible = False
            _bFromListIndexChanged = False
            Exit Sub
        End If

        lstSearch.Items.Clear()
        bSizeBigger = False
        If _sWordsArr.Length > 0 Then
            ' The loop starts at 1, so element 0 of _sWordsArr is never offered.
            For i = 1 To _sWordsArr.Length - 1
                ' Limiting IndexOf to the first strAdd.Length characters makes this a
                ' case-insensitive prefix test, and the length check keeps that range inside the
                ' word: "ka" matches "Kalp" but not "Akal". Any match longer than 26 characters
                ' after trimming widens the list.
                If _sWordsArr(i).Length >= strAdd.Length AndAlso _sWordsArr(i).IndexOf(strAdd, 0, strAdd.Length, StringComparison.InvariantCultureIgnoreCase) > -1 Then
                    lstSearch.Items.Add(_sWordsArr(i))
                    If _sWordsArr(i).Trim.Length > 26 Then
                        bSizeBigger = True
                    End If
                End If
            Next i
        End If

        lstSearch.Top = Me.txtSearchContent.Top + Me.txtSearchContent.Height
        lstSearch.Left = Panel1.Left + txtSearchContent.Left
        ' Long words give a width of 204 * 2 + 13 = 421, otherwise 203; fewer than 15 matches give
        ' a height of 21 * 5 - 2 = 103, otherwise 203.
        If bSizeBigger Then
            lstSearch.Width = 204 * 2 + 13
        Else
            lstSearch.Width = 203
        End If
        If lstSearch.Items.Count < 15 Then
            lstSearch.Height = 21 * 5 - 2
        Else
            lstSearch.Height = 203
        End If
        lstSearch.Visible = True

        If strAdd.Trim.Length > 0 Then
            ' FindString returns the first item beginning with strAdd, ignoring case, or -1; a -1,
            ' as when no word matched, hides the list again.
            lstSearch.SelectedIndex = lstSearch.FindString(strAdd)

            If lstSearch.SelectedIndex = -1 Then
                u = txtSearchContent.SelectionStart
                lstSearch.Visible = False
            Else
                ' In append mode the fragment before the caret is replaced by the whole selected
                ' word and the added tail is selected, so the next key overwrites it. The last word
                ' is completed only while the caret is at the end of the text.
                If rdbOpened.Checked Then
                    u = txtSearchContent.SelectionStart

                    ' The completion takes the list item's own casing: "ab ka" with the caret at 5
                    ' and "Kalp" selected becomes "ab Kalp", and the selection starts at 5, after
                    ' the typed part. Assigning Text raises TextChanged again, which exits on the
                    ' flag.
                    If u > 0 And u = txtSearchContent.Text.Length Then
                        If u >= strAdd.Length Then
                            txtSearchContent.Text = txtSearchContent.Text.Substring(0, u - strAdd.Length) & lstSearch.SelectedItem
                        End If
                        txtSearchContent.SelectionStart = u
                        txtSearchContent.SelectionLength = Len(txtSearchContent.Text) - u + Len(strAdd)
                    End If
                End If
            End If
        End If

        _bFromListIndexChanged = False
    End Sub

    Private Sub txtSearchContent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearchContent.KeyDown
        ' Cleared on every key and set only for Back and Delete, so the text change that follows
        ' skips suggestion once; without it, deleting the selected completed tail would have it
        ' appended again at once.
        _bFromBackSpace = False
        If e.KeyCode = Keys.Back Or e.KeyCode = Keys.Delete Then
            _bFromBackSpace = True
        ElseIf e.KeyCode = Keys.Down Then
            ' True only while the index moves and cleared before this handler returns, so it
            ' affects only a TextChanged raised during the move.
            _bFromUpDown = True
            ' Down stops at the last item and from no selection (-1) goes to item 0; Up stops at
            ' item 0 and does nothing when nothing is selected. Each move raises
            ' lstSearch_SelectedIndexChanged, which writes the item into txtSearch.
            If lstSearch.Items.Count > lstSearch.SelectedIndex + 1 Then
                lstSearch.SelectedIndex = lstSearch.SelectedIndex + 1
            End If
            ' Handled stays False, so the text box still gets its own handling of the arrow key.
            e.Handled = False
            _bFromUpDown = False
        ElseIf e.KeyCode = Keys.Up Then
            _bFromUpDown = True
            If 0 <= lstSearch.SelectedIndex - 1 Then
                lstSearch.SelectedIndex = lstSearch.SelectedIndex - 1
            End If
            e.Handled = False
            _bFromUpDown = False
        ElseIf e.KeyCode = Keys.Enter Then
            ' The list is hidden and both controls are repainted at once before
            ' SearchContentString runs, so the list is off the screen during the search.
            Me.lstSearch.Visible = False
            lstSearch.Refresh()
            Me.Refresh()
            SearchContentString()
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape hides the list and leaves the text as it is.
            Me.lstSearch.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Enter writes the selected item into txtSearch as lstSearch_SelectedIndexChanged does, but
    ''' with no space the selection starts at 0 rather than after the typed text.
    ''' </summary>
    Private Sub lstSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim u As Long
            u = txtSearch.Text.LastIndexOf(" ")
            ' u > 0 needs a space after the first character; a leading space alone, or no space,
            ' replaces the whole text.
            If u > 0 Then
                ' The space before the last word stays: "ab cd" with "cdef" becomes "ab cdef".
                txtSearch.Text = txtSearch.Text.Substring(0, u + 1) & lstSearch.SelectedItem
                txtSearch.SelectionStart = u + 1
                txtSearch.SelectionLength = Len(txtSearch.Text) - u + Len(lstSearch.SelectedItem)
            Else
                txtSearch.Text = lstSearch.SelectedItem
                txtSearch.SelectionStart = 0
                txtSearch.SelectionLength = Len(lstSearch.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click only hides the list; the clicked item reaches txtSearch through
    ''' lstSearch_SelectedIndexChanged, not here.
    ''' </summary>
    Private Sub lstSearch_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSearch.MouseClick
        Me.lstSearch.Visible = False
    End Sub

    Private Sub lstSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSearch.SelectedIndexChanged
        ' A selection set by txtSearchContent_TextChanged, which does its own completion, leaves
        ' txtSearch alone.
        If _bFromListIndexChanged = True Then
            Exit Sub
        End If
        Dim u As Long

        u = txtSearch.Text.LastIndexOf(" ")
        If u > 0 Then
            txtSearch.Text = txtSearch.Text.Substring(0, u + 1) & lstSearch.SelectedItem.ToString
            txtSearch.SelectionStart = u + 1
            txtSearch.SelectionLength = Len(txtSearch.Text) - u + Len(lstSearch.SelectedItem)
        Else
            ' The old length becomes the selection start, so the selection begins after what was
            ' already typed: "ka" replaced by "Kalp" gives SelectionStart 2.
            u = txtSearch.Text.Length
            txtSearch.Text = lstSearch.SelectedItem
            txtSearch.SelectionStart = u
            txtSearch.SelectionLength = Len(lstSearch.SelectedItem)
        End If
        ' Focus goes back to txtSearch so typing continues there after a click in the list.
        txtSearch.Focus()
    End Sub

    ''' <summary>
    ''' Returns True whenever the version document was read and compared, whether or not it is
    ''' newer, and False on any exception, such as a failed download or a missing element;
    ''' tmrChekXML_Tick uses that to decide whether to try again.
    ''' </summary>
    Function GetXMLCheckVers() As Boolean
        Try
            Dim xDoc As System.Xml.XmlDocument
            Dim dicVersions As Dictionary(Of Single, Single)
            Dim nMain, nSecondary, nBuild, nRevision As Single

            xDoc = New System.Xml.XmlDocument
            xDoc.XmlResolver = Nothing
            xDoc.Load("http://download.kitapsitesi.example/download/prog/version.xml")

            dicVersions = New Dictionary(Of Single, Single)

            For Each xNode As Xml.XmlNode In xDoc.Item("versions")
                nMain = Val(xNode.Item("main").InnerXml)
                nSecondary = Val(xNode.Item("secondary").InnerXml)
                nBuild = Val(xNode.Item("build").InnerXml)
                nRevision = Val(xNode.Item("revision").InnerXml)
            Next

            GetXMLCheckVers = True

            ' The Single values are converted to Integer for Version; the message shows only when
            ' the running version is strictly lower.
            If My.Application.Info.Version < New Version(nMain, nSecondary, nBuild, nRevision) Then
                MsgBox("ZenvaLio programının yeni versiyonunu www.kitapsitesi.example adresinden yükleyebilirsiniz.", MsgBoxStyle.Information, "Yeni Versiyon")
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After one successful check the timer stops for good; after a failure it retries every 300000
    ''' ms, which is five minutes.
    ''' </summary>
    Private Sub tmrChekXML_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrChekXML.Tick
        If GetXMLCheckVers() Then
            tmrChekXML.Enabled = False
        Else
            tmrChekXML.Interval = 300000
        End If
    End Sub

    ''' <summary>
    ''' rdbOpened also turns on in-place completion in txtSearchContent_TextChanged. CheckedChanged
    ''' also fires on the button that loses its check, so each of these handlers acts only when its
    ''' own button is the one now checked.
    ''' </summary>
    Private Sub rdbOpened_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbOpened.CheckedChanged
        If (rdbOpened.Checked) Then
            Me.txtSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        End If
    End Sub

    Private Sub rdbClosed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbClosed.CheckedChanged
        If (rdbClosed.Checked) Then
            Me.txtSearch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        End If
    End Sub

    ''' <summary>
    ''' Once _bHTMLLoaded is True, any navigation whose URL contains "about:blank" is cancelled, so
    ''' the loaded HTML stays in the browser; before that, blank pages load normally.
    ''' </summary>
    Private Sub wbZenvaLio_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbZenvaLio.Navigating
        If e.Url.ToString().IndexOf("about:blank") > -1 And _bHTMLLoaded = True Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The same rule, applied to the search-results browser.
    ''' </summary>
    Private Sub wbZenvaLioArama_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbZenvaLioArama.Navigating
        If e.Url.ToString().IndexOf("about:blank") > -1 And _bHTMLLoaded = True Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Selecting node 0 and then the old node again makes the TreeView raise its selection events
    ''' for a node that was already selected, so code reacting to selection runs again under the
    ''' newly checked option. When the old node is node 0 itself, neither assignment changes the
    ''' selection.
    ''' </summary>
    Private Sub rdbAllSigns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbAllSigns.CheckedChanged
        If trwZenvaLioArama.Nodes.Count > 0 And rdbAllSigns.Checked Then
            Dim tn As TreeNode
            tn = trwZenvaLioArama.SelectedNode
            trwZenvaLioArama.SelectedNode = trwZenvaLioArama.Nodes(0)
            trwZenvaLioArama.SelectedNode = tn
        End If
    End Sub

    ''' <summary>
    ''' The same reselection as rdbAllSigns_CheckedChanged, for the other option.
    ''' </summary>
    Private Sub rdbOnlyFinded_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbOnlyFinded.CheckedChanged
        If trwZenvaLioArama.Nodes.Count > 0 And rdbOnlyFinded.Checked Then
            Dim tn As TreeNode
            tn = trwZenvaLioArama.SelectedNode
            trwZenvaLioArama.SelectedNode = trwZenvaLioArama.Nodes(0)
            trwZenvaLioArama.SelectedNode = tn
        End If
    End Sub

    ''' <summary>
    ''' Elements are found by the id "first" &amp; position, from 1 to _nATagCount. From 0 the
    ''' position is raised twice, to 2, so the first press lands on "first2", and past _nATagCount
    ''' it wraps to 1: with three anchors the presses go 2, 3, 1, 2.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        If _nATagCount = 0 Then
            Exit Sub
        End If
        If _nLastATagPos = 0 Then
            _nLastATagPos += 1
        End If
        _nLastATagPos += 1
        If _nATagCount < _nLastATagPos Then
            _nLastATagPos = 1
        End If

        ' The body is scrolled to the element's OffsetRectangle.Top less 25 pixels, leaving a
        ' margin above it.
        wbZenvaLioArama.Document.All("first" & _nLastATagPos).Focus()
        wbZenvaLioArama.Document.Body.ScrollTop = wbZenvaLioArama.Document.All("first" & _nLastATagPos).OffsetRectangle.Top - 25
    End Sub

    ''' <summary>
    ''' Steps back one and wraps from 1, or from 0 before any press, to _nATagCount: with three
    ''' anchors, 1 goes to 3.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        If _nATagCount = 0 Then
            Exit Sub
        End If
        _nLastATagPos -= 1
        If _nLastATagPos <= 0 Then
            _nLastATagPos = _nATagCount
        End If

        wbZenvaLioArama.Document.All("first" & _nLastATagPos).Focus()
        wbZenvaLioArama.Document.Body.ScrollTop = wbZenvaLioArama.Document.All("first" & _nLastATagPos).OffsetRectangle.Top - 25
    End Sub

    ''' <summary>
    ''' The source file holds parts separated by "#". Each part has a name between its first "£" and
    ''' its first "&lt;", followed by its HTML body.
    ''' </summary>
    Private Sub btnLoadNewData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadNewData.Click
        Dim sFN As String = _strAppPath & "\AH_PDF\kuran_cozum_lt.html"

        Dim sSplitStr As String = "#"
        Dim aAHCozumuArr As String()
        Dim sHTMLText As String = " "
        Dim chSplitStr() As Char = sSplitStr.ToCharArray
        Dim sSureAdi As String
        Dim sAyetArapcaLatin As String
        Dim sAyetCozum As String
        Dim sCozum As String
        Dim aAyetArr As String()
        Dim nAyetID As Integer
        Dim oCmd As OleDb.OleDbCommand
        Dim sSQL As String
        Dim oAdpAyetSayisi As OleDb.OleDbDataAdapter
        Dim oDataSetAyetSayisi As DataSet
        Dim oTable As DataTable
        Dim oRows As DataRowCollection
        Dim i, j As Integer

        ' Old rows in tbl_ZenvaLioAH are deleted first, so a run that stops part way leaves that
        ' table partly filled while tbl_ZenvaLio is not yet updated.
        _oConn.Open()
        ' A parse error, such as a verse with no ";", still closes the connection before it
        ' goes on to the caller.
        Try
            sSQL = "DELETE FROM tbl_ZenvaLioAH "
            oCmd = New OleDb.OleDbCommand(sSQL, _oConn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()


            If System.IO.File.Exists(sFN) Then
                ' Encoding.Default is the system ANSI code page, and the part files are written in
                ' the same encoding.
                Dim sStreamR As New System.IO.StreamReader(sFN, System.Text.Encoding.Default)
                sHTMLText = sStreamR.ReadToEnd
                sStreamR.Close()
            Else
                MsgBox("File Does Not Exist")
            End If

            aAHCozumuArr = sHTMLText.Split(chSplitStr, StringSplitOptions.RemoveEmptyEntries)
            sAyetArapcaLatin = ""
            sAyetCozum = ""
            Dim sAyetCozumAll As String = ""
            For i = 0 To aAHCozumuArr.Length - 1
                sSureAdi = aAHCozumuArr(i).Substring(aAHCozumuArr(i).IndexOf("£") + 1, aAHCozumuArr(i).IndexOf("<") - aAHCozumuArr(i).IndexOf("£") - 1)
                ' Each part's file is named from its 1-based position and its name, so part 0
                ' named X goes to "1-X.html", replacing any earlier file.
                sFN = _strAppPath & "\AH_PDF\Sureler\" & i + 1 & "-" & sSureAdi & ".html"

                If System.IO.File.Exists(sFN) Then
                    System.IO.File.Delete(sFN)
                End If

                Dim oStream As New System.IO.StreamWriter(System.IO.File.Create(sFN), System.Text.Encoding.Default)
                sCozum = aAHCozumuArr(i).Substring(aAHCozumuArr(i).IndexOf("<"))
                ' Each marker "<b>N-) </b>" for N from 300 down to 1 gets "<br><br>" in front, so
                ' "<b>7-) </b>" becomes "<br><br><b>7-) </b>"; a marker above 300 is left
                ' unchanged.
                For j = 300 To 1 Step -1
                    sCozum = sCozum.Replace("<b>" & j & "-) </b>", "<br><br><b>" & j & "-) </b>")
                Next

                oStream.Write(sCozum)
                oStream.Close()

                ' Everything before the first "<br><br><b>1" is dropped. After that, every
                ' "<br><br>", whether inserted or already present, becomes "#" and so starts a new
                ' entry. If that marker is missing, Substring(-1) throws.
                sAyetCozumAll = sCozum.Substring(sCozum.IndexOf("<br><br><b>1"))
                sAyetCozumAll = sAyetCozumAll.Replace("<br><br>", sSplitStr)

                ' The count argument equals the text length, so it never limits the number of
                ' entries.
                aAyetArr = sAyetCozumAll.Split(chSplitStr, sAyetCozumAll.Length, StringSplitOptions.RemoveEmptyEntries)
                For j = 0 To aAyetArr.Length - 1
                    ' Entries that are only empty bold tags are skipped.
                    If aAyetArr(j) <> "<b><b></b>" And aAyetArr(j) <> "<b></b>" Then
                        ' The number is read from just after "<b>" with length IndexOf("-)") - 3,
                        ' which counts the digits when "<b>" opens the entry: "<b>12-) </b>..."
                        ' gives start 3 and length 5 - 3 = 2, so "12" and 12.
                        nAyetID = CInt(aAyetArr(j).Substring((aAyetArr(j).IndexOf("<b>")) + 3, aAyetArr(j).IndexOf("-)") - 3))
                        ' Where the bold close tag is missing, "-) " becomes "-) </b>" so the
                        ' searches below find that marker.
                        If aAyetArr(j).IndexOf("-) </b>") > -1 Then
                        Else
                            aAyetArr(j) = aAyetArr(j).Replace("-) ", "-) </b>")
                        End If
                        ' The Arabic-Latin text starts seven characters after "-) </b>" and stops just
                        ' before the first ";"; the commentary is everything after that ";". A verse with no
                        ' ";" makes Substring throw.
                        sAyetArapcaLatin = aAyetArr(j).Substring(aAyetArr(j).IndexOf("-) </b>") + 7, aAyetArr(j).IndexOf(";") - (aAyetArr(j).IndexOf("-) </b>") + 7))
                        sAyetCozum = aAyetArr(j).Substring(aAyetArr(j).IndexOf(";") + 1)

                        ' Single quotes become backticks before the text goes into the literals,
                        ' and the part's 1-based position becomes its ZenvaLioSureID.
                        sSQL = "Insert Into tbl_ZenvaLioAH (ZenvaLioSureID,ZenvaLioSureAdi,ZenvaLioAyetID,ZenvaLioArapcaLatin,ZenvaLio) " & _
                            "Values  (" & i + 1 & ",'" & sSureAdi.Replace("'", "`") & "'," & nAyetID & ",'" & sAyetArapcaLatin.Replace("'", "`") & "','" & sAyetCozum.Replace("'", "`") & "')"
                        oCmd = New OleDb.OleDbCommand(sSQL, _oConn)
                        oCmd.ExecuteNonQuery()
                        oCmd.Dispose()
                    End If
                Next j


            Next i

            ' Counts tbl_ZenvaLio rows whose ZenvaLioSureID and ZenvaLioAyetID pair has no row in
            ' tbl_ZenvaLioAH.
            sSQL = "SELECT count(tbl_ZenvaLio.ZenvaLioID) " & _
                    "FROM(tbl_ZenvaLio) " & _
                    "WHERE tbl_ZenvaLio.ZenvaLioID not IN (" & _
                    "Select tbl_ZenvaLio.ZenvaLioID " & _
                    "FROM tbl_ZenvaLio INNER JOIN tbl_ZenvaLioAH ON " & _
                    "(tbl_ZenvaLio.ZenvaLioSureID = tbl_ZenvaLioAH.ZenvaLioSureID) " & _
                    "AND (tbl_ZenvaLio.ZenvaLioAyetID = tbl_ZenvaLioAH.ZenvaLioAyetID));"

            oAdpAyetSayisi = New OleDb.OleDbDataAdapter(sSQL, _oConn)
            oDataSetAyetSayisi = New DataSet("tbl_ZenvaLio")
            oAdpAyetSayisi.Fill(oDataSetAyetSayisi, "tbl_ZenvaLio")
            oTable = oDataSetAyetSayisi.Tables("tbl_ZenvaLio")

            oRows = oTable.Rows
            If oRows.Count > 0 Then
                ' Any such row stops the job with a message before the UPDATE, leaving
                ' tbl_ZenvaLioAH filled and tbl_ZenvaLio unchanged.
                If oRows(0).Item(0) > 0 Then
                    MsgBox("Eksik ayet var!")
                    _oConn.Close()
                    Exit Sub
                End If
            End If

            ' For each matching pair, three columns are copied from tbl_ZenvaLioAH; rows there
            ' with no pair in tbl_ZenvaLio change nothing.
            Dim sUpdateSQL As String = "UPDATE tbl_ZenvaLio INNER JOIN tbl_ZenvaLioAH ON " & _
                        "(tbl_ZenvaLio.ZenvaLioSureID=tbl_ZenvaLioAH.ZenvaLioSureID) AND " & _
                        "(tbl_ZenvaLio.ZenvaLioAyetID=tbl_ZenvaLioAH.ZenvaLioAyetID) " & _
                        "SET tbl_ZenvaLio.ZenvaLioArapcaLatin = tbl_ZenvaLioAH.ZenvaLioArapcaLatin, " & _
                        "tbl_ZenvaLio.ZenvaLio = tbl_ZenvaLioAH.ZenvaLio, " & _
                        "tbl_ZenvaLio.ZenvaLioSureAdi=tbl_ZenvaLioAH.ZenvaLioSureAdi;"

            oCmd = New OleDb.OleDbCommand(sUpdateSQL, _oConn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()

            _oConn.Close()
        Catch
            _oConn.Close()
            Throw
        End Try

        ' Shown only after a full run, never after the early exit or an error.
        MsgBox("bitti")
    End Sub

    ''' <summary>
    ''' Writes the HTML shown for each child of the first root node, from index 4 on, into tbl_Konu
    ''' in KITAPLAR.mdb in the application folder through a separate Jet connection. Children 0 to 3
    ''' are skipped, and with four or fewer children nothing is written.
    ''' </summary>
    Private Sub btnLoadToKitaplar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadToKitaplar.Click
        Dim i As Integer = 0
        Dim oCmd As OleDb.OleDbCommand
        Dim oConnKitaplar As OleDb.OleDbConnection
        Dim sKonu As String = ""
        Dim sConn As String

        Dim sSQL As String
        sSQL = ""
        Dim sBodyHtml As String = ""

        sConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _strAppPath & "\KITAPLAR.mdb"
        oConnKitaplar = New OleDb.OleDbConnection(sConn)
        oConnKitaplar.Open()

        _bFromLoadKitaplar = True
        ' Before each child, the browser is sent to about:blank and messages are pumped until
        ' StatusText reads "Done", so the previous page is cleared before the next node is
        ' selected.
        For i = 4 To trwZenvaLio.Nodes(0).Nodes.Count - 1
            Application.DoEvents()
            wbZenvaLio.Navigate("about:blank")
            wbZenvaLio.Refresh()
            Do Until wbZenvaLio.StatusText = "Done"
                wbZenvaLio.Navigate("about:blank")
                wbZenvaLio.Refresh()
                Application.DoEvents()
            Loop

            trwZenvaLio.SelectedNode = trwZenvaLio.Nodes(0).Nodes(i)
            ' Read right after the selection, so the node's selection handling must have filled
            ' wbZenvaLio by then.
            sBodyHtml = wbZenvaLio.Document.Body.OuterHtml
            ' Child 4 gets one heading paragraph and one footnote around its HTML; every later
            ' child gets two of each.
            If i <> 4 Then
                sKonu = "<P><strong>Euzü Billahi mineş şeytanir racim<sup><font size=""2"">1</font></sup></strong></P>" & _
                    "<P><strong>BismillahirRahmânirRahiym<sup><font size=""2"">2 </font></sup></strong></P>" & _
                    "<br>" & sBodyHtml & "<P><strong>www.kitapsitesi.example</strong></P><strong><sup><font size=""2"">1</font></sup></strong><b>İnsandaki vehim kuvvesinin şartlanmalarla &quot;yok&quot;u var, &quot;var&quot;ı yok olarak düşünmesi sonucu; insana kendini Allâh Esmâ`sı dışında bağımsız bir varlık ve beden kabul ettiren; bunun sonucu olarak da gökte bir tanrı kabulüne yönlendiren, taşlanmış şeytanî vesveselerden, Hakikatim olan Allâh Esmâ`sının koruyucu kuvvelerine sığınırım.</b> <p><strong><sup><font size=""2"">2</font></sup></strong><b>İsmi Allâh olanın, hakikatim olan Rahman ve Rahıym Esmâ`ları özellikleriyle...</b></p><br>"
            Else
                sKonu = "<P><strong>Euzü Billahi mineş şeytanir racim<sup><font size=""2"">1</font></sup></strong></P>" & _
                "<br>" & sBodyHtml & "<P><strong>www.kitapsitesi.example</strong></P><strong><sup><font size=""2"">1</font></sup></strong><b>İnsandaki vehim kuvvesinin şartlanmalarla &quot;yok&quot;u var, &quot;var&quot;ı yok olarak düşünmesi sonucu; insana kendini Allâh Esmâ`sı dışında bağımsız bir varlık ve beden kabul ettiren; bunun sonucu olarak da gökte bir tanrı kabulüne yönlendiren, taşlanmış şeytanî vesveselerden, Hakikatim olan Allâh Esmâ`sının koruyucu kuvvelerine sığınırım.</b><br><br>"
            End If
            ' Child i updates the row with IcerikID 1470 + i - 4, so child 4 goes to 1470 and
            ' child 5 to 1471; single quotes in the HTML become backticks first.
            sSQL = "UPDATE tbl_Konu SET tbl_Konu.Konu ='" & sKonu.Replace("'", "`") & _
                "' Where tbl_Konu.IcerikID=" & 1470 + i - 4

            oCmd = New OleDb.OleDbCommand(sSQL, oConnKitaplar)
            ' ExecuteReader runs the UPDATE; no rows are read back.
            oCmd.ExecuteReader()
            oCmd.Dispose()
        Next i
        oConnKitaplar.Close()
        MsgBox("bitti")
    End Sub

    Private Sub btnIndexing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndexing.Click
        Dim sWord As String = ""
        Dim sTempWord As String = ""

        ' "T" indexes the ZenvaLio column into tbl_WordList; any other answer, including the empty
        ' one from Cancel, indexes ZenvaLioArapcaLatin into tbl_WordListA. Each list is emptied
        ' first.
        Select Case InputBox("Enter Type", "Enter Type", "T")
            Case "T"
                Dim oDR As DataRowCollection
                Dim sSQL As String

                ' When GetData returns no rows, nothing is deleted or inserted, but the message
                ' still appears.
                oDR = GetData(0, False, Nothing, "manipulate")

                If oDR.Count > 0 Then
                    _oConn.Open()

                    sSQL = "DELETE FROM tbl_WordList "
                    ' The old list is deleted only once source rows are known to exist, so an
                    ' empty source leaves the old list in place.
                    Dim oCmd As New OleDb.OleDbCommand(sSQL, _oConn)
                    oCmd.ExecuteReader()
                    oCmd.Dispose()

                    For Each oRow As Object In oDR
                        Dim nStartIndex As Integer = 0
                        Dim nLastIndex As Integer = 0

                        Do While nStartIndex > -1
                            nLastIndex = nStartIndex + 1
                            ' The first word starts at 0, later ones one past the space: in "ab cd
                            ' ef" the passes take "ab" (0 to 2), "cd" (3 to 5) and "ef" (6 to 8),
                            ' which ends at the space put after the text. An empty text gives none.
                            If nLastIndex = 1 Then
                                nLastIndex = 0
                            End If
                            nStartIndex = (oRow("ZenvaLio").ToString & " ").IndexOf(" ", nStartIndex + 1)
                            If nStartIndex > -1 Then
                                ' sWord holds every word added so far, each between spaces, and is
                                ' searched for " word " case-insensitively to keep duplicates out
                                ' across all rows. The punctuation list must match the one on the
                                ' next line.
                                If (sWord.IndexOf(" " & oRow("ZenvaLio").ToString.Substring(nLastIndex, nStartIndex - nLastIndex).Replace("(", "").Replace(")", "").Replace(",", "").Replace("""", "").Replace("{", "").Replace("}", "").Replace(":", "").Replace("...", "").Replace(".", "").Replace("!", "").Replace("?", "").Replace(";", "") & " ", 0, sWord.Length, StringComparison.InvariantCultureIgnoreCase) = -1) Then
                                    ' Because the duplicate check ignores case, the stored
                                    ' spelling is the first one met across the rows.
                                    sTempWord = oRow("ZenvaLio").ToString.Substring(nLastIndex, nStartIndex - nLastIndex).Replace("(", "").Replace(")", "").Replace(",", "").Replace("""", "").Replace("{", "").Replace("}", "").Replace(":", "").Replace("...", "").Replace(".", "").Replace("!", "").Replace("?", "").Replace(";", "")
                                    sWord = sWord & " " & sTempWord & " "
                                    ' OleDb binds "?" placeholders in the order the parameters are
                                    ' added, not by name, so @Words must be added before
                                    ' @WordsClear. WordsClear gets WordParser's result, or "" when
                                    ' it returns Nothing.
                                    sSQL = "Insert Into tbl_WordList (Words,WordsClear) Values (?,?)"
                                    oCmd = New OleDb.OleDbCommand(sSQL, _oConn)
                                    oCmd.Parameters.AddWithValue("@Words", sTempWord)
                                    oCmd.Parameters.AddWithValue("@WordsClear", If(WordParser(sTempWord), ""))
                                    oCmd.ExecuteReader()
                                    oCmd.Dispose()
                                End If
                            End If

                        Loop
                    Next
                    _oConn.Close()
                End If
                MsgBox("bitti")

            ' Runs the same split, cleanup and duplicate check as the "T" case, but on
            ' ZenvaLioArapcaLatin and into tbl_WordListA.
            Case Else
                sWord = ""
                sTempWord = ""

                Dim oDRArapcaLatin As DataRowCollection
                Dim sSQLArapca As String

                oDRArapcaLatin = GetData(0, False, Nothing, "manipulate")

                If oDRArapcaLatin.Count > 0 Then
                    _oConn.Open()

                    sSQLArapca = "DELETE FROM tbl_WordListA "
                    Dim oCmd As New OleDb.OleDbCommand(sSQLArapca, _oConn)
                    oCmd.ExecuteReader()
                    oCmd.Dispose()

                    For Each oRow As Object In oDRArapcaLatin
                        Dim nLength As Integer = oRow("ZenvaLioArapcaLatin").ToString.Length
                        Dim nStartIndex As Integer = 0
                        Dim nLastIndex As Integer = 0

                        ' Rows with empty text are passed over without a scan.
                        If nLength > 0 Then
                            Do While nStartIndex > -1
                                nLastIndex = nStartIndex + 1
                                If nLastIndex = 1 Then
                                    nLastIndex = 0
                                End If

                                nStartIndex = (oRow("ZenvaLioArapcaLatin").ToString & " ").IndexOf(" ", nStartIndex + 1)
                                If nStartIndex > -1 Then
                                    If (sWord.IndexOf(" " & oRow("ZenvaLioArapcaLatin").ToString.Substring(nLastIndex, nStartIndex - nLastIndex).Replace("(", "").Replace(")", "").Replace(",", "").Replace("""", "").Replace("{", "").Replace("}", "").Replace(":", "").Replace("...", "").Replace(".", "").Replace("!", "").Replace("?", "").Replace(";", "") & " ", 0, sWord.Length, StringComparison.InvariantCultureIgnoreCase) = -1) Then
                                        sTempWord = oRow("ZenvaLioArapcaLatin").ToString.Substring(nLastIndex, nStartIndex - nLastIndex).Replace("(", "").Replace(")", "").Replace(",", "").Replace("""", "").Replace("{", "").Replace("}", "").Replace(":", "").Replace("...", "").Replace(".", "").Replace("!", "").Replace("?", "").Replace(";", "")
                                        sWord = sWord & " " & sTempWord & " "
                                        ' The same positional binding applies here: @Words is
                                        ' added before @WordsClear.
                                        sSQLArapca = "Insert Into tbl_WordListA (Words,WordsClear) Values (?,?)"
                                        oCmd = New OleDb.OleDbCommand(sSQLArapca, _oConn)
                                        oCmd.Parameters.AddWithValue("@Words", sTempWord)
                                        oCmd.Parameters.AddWithValue("@WordsClear", If(WordParser(sTempWord), ""))
                                        oCmd.ExecuteReader()
                                        oCmd.Dispose()
                                    End If
                                End If

                            Loop
                        End If

                    Next
                    _oConn.Close()
                End If
                MsgBox("bitti")
        End Select
    End Sub
End Class
