' Sets up the main form when it loads and reads verse and word data over an OLE DB connection.
' Load fills the letter-pair tables used for Turkish case and circumflex handling. It then starts
' BackgroundProcess on a new thread while QualaTia is shown modally, sets the colour tables, saves
' the tab captions, writes a title page into both browsers and calls LoadKuranToTreeView. That
' method, like any search, goes through GetData, which builds one SQL string from its arguments
' and the form's check boxes and radio buttons, fills a DataSet through _oConn and returns the
' rows. Every string value placed inside a quoted SQL literal passes through SqlText first.
Imports System.Data.OleDb
Imports System.Data
Imports System.Threading

Partial Public Class frmZenvaLio

#Region "Form"
    Private Sub frmZenvaLio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _strWords(0) = "ı"
        _strWordsWithHead(0) = "I"

        _strWords(1) = "I"
        _strWordsWithHead(1) = "ı"

        _strWords(2) = "i"
        _strWordsWithHead(2) = "İ"

        _strWords(3) = "İ"
        _strWordsWithHead(3) = "i"

        _strWords(4) = "ü"
        _strWordsWithHead(4) = "Ü"

        _strWords(5) = "Ü"
        _strWordsWithHead(5) = "ü"

        _strWords(6) = "ö"
        _strWordsWithHead(6) = "Ö"

        _strWords(7) = "Ö"
        _strWordsWithHead(7) = "ö"

        _strWords(8) = "ç"
        _strWordsWithHead(8) = "Ç"

        _strWords(9) = "Ç"
        _strWordsWithHead(9) = "ç"

        _strWords(10) = "ş"
        _strWordsWithHead(10) = "Ş"

        _strWords(11) = "Ş"
        _strWordsWithHead(11) = "ş"

        _strWords(12) = "ğ"
        _strWordsWithHead(12) = "Ğ"

        _strWords(13) = "Ğ"
        _strWordsWithHead(13) = "ğ"


        _strWords(14) = "a"
        _strWordsWithHead(14) = "â"

        _strWords(15) = "a"
        _strWordsWithHead(15) = "Â"

        _strWords(16) = "A"
        _strWordsWithHead(16) = "Â"

        _strWords(17) = "A"
        _strWordsWithHead(17) = "â"


        _strWords(18) = "e"
        _strWordsWithHead(18) = "ê"

        _strWords(19) = "e"
        _strWordsWithHead(19) = "Ê"

        _strWords(20) = "E"
        _strWordsWithHead(20) = "Ê"

        _strWords(21) = "E"
        _strWordsWithHead(21) = "ê"


        _strWords(22) = "i"
        _strWordsWithHead(22) = "î"

        _strWords(23) = "i"
        _strWordsWithHead(23) = "Î"

        _strWords(24) = "İ"
        _strWordsWithHead(24) = "Î"

        _strWords(25) = "İ"
        _strWordsWithHead(25) = "î"


        _strWords(26) = "u"
        _strWordsWithHead(26) = "û"

        _strWords(27) = "u"
        _strWordsWithHead(27) = "Û"

        _strWords(28) = "U"
        _strWordsWithHead(28) = "Û"

        _strWords(29) = "U"
        _strWordsWithHead(29) = "û"


        _strWords(30) = "o"
        _strWordsWithHead(30) = "ô"

        _strWords(31) = "o"
        _strWordsWithHead(31) = "Ô"

        _strWords(32) = "O"
        _strWordsWithHead(32) = "Ô"

        _strWords(33) = "O"
        _strWordsWithHead(33) = "ô"


        _strWordsSearch(0) = "I"
        _strWordsSearchWithHead(0) = "ı"

        _strWordsSearch(1) = "İ"
        _strWordsSearchWithHead(1) = "i"

        _strWordsSearch(2) = "Ü"
        _strWordsSearchWithHead(2) = "ü"

        _strWordsSearch(3) = "Ö"
        _strWordsSearchWithHead(3) = "ö"

        _strWordsSearch(4) = "Ç"
        _strWordsSearchWithHead(4) = "ç"

        _strWordsSearch(5) = "Ş"
        _strWordsSearchWithHead(5) = "ş"

        _strWordsSearch(6) = "Ğ"
        _strWordsSearchWithHead(6) = "ğ"

        _strWordsSearch(7) = "â"
        _strWordsSearchWithHead(7) = "a"

        _strWordsSearch(8) = "Â"
        _strWordsSearchWithHead(8) = "a"

        _strWordsSearch(9) = "ê"
        _strWordsSearchWithHead(9) = "e"

        _strWordsSearch(10) = "Ê"
        _strWordsSearchWithHead(10) = "e"

        _strWordsSearch(11) = "î"
        _strWordsSearchWithHead(11) = "i"

        _strWordsSearch(12) = "Î"
        _strWordsSearchWithHead(12) = "i"

        _strWordsSearch(13) = "û"
        _strWordsSearchWithHead(13) = "u"

        _strWordsSearch(14) = "Û"
        _strWordsSearchWithHead(14) = "u"

        _strWordsSearch(15) = "ô"
        _strWordsSearchWithHead(15) = "o"

        _strWordsSearch(16) = "Ô"
        _strWordsSearchWithHead(16) = "o"

        Dim strTemp As String

        ' ShowDialog blocks Load until QualaTia is closed, and BackgroundProcess runs on its own
        ' thread during that time. The colours, tab captions, browser pages and tree below are set
        ' only after the dialog returns.
        Dim thrC As New Threading.Thread(AddressOf Me.BackgroundProcess)
        thrC.Start()
        QualaTia.ShowDialog()


        _strColor(0) = "#00CC00"
        _strColor(1) = "#FF9900"
        _strColor(2) = "#6600CC"
        _strColor(3) = "#CCCC00"
        _strColor(4) = "#FF6666"
        _strColor(5) = "#FF71FF"
        _strColor(6) = "#C28585"

        _strContentColor(0) = "#FF6636"
        _strContentColor(1) = "#FFAA1F"
        _strContentColor(2) = "#66A1CC"
        _strContentColor(3) = "#FF9950"
        _strContentColor(4) = "#C28A85"
        _strContentColor(5) = "#CCCCA1"
        _strContentColor(6) = "#00CCA1"

        ' Captures the first two tab captions as they stand at load time; tbZenvaLio needs at
        ' least two pages or Item(1) throws.
        _sTabCaption0 = tbZenvaLio.TabPages.Item(0).Text
        _sTabCaption1 = tbZenvaLio.TabPages.Item(1).Text

        ' One title page is built once and written into both browsers. The image path is absolute,
        ' built from _strAppPath, and the headings write accented capitals as HTML entities such
        ' as &Acirc; and &Ccedil;.
        strTemp = "<HTML><BODY bgcolor=white text=black>"
        strTemp += "<br><br><P align=""center""><IMG align=""center"" width=""203"" height=""206"" src=""" & _strAppPath & "\images\ZenvaLio.jpg""></P>"
        strTemp += "<br><P align=""center""><FONT face=""Verdana, Tahoma, Helvetica+Tahoma"" size=""+3"" color=""#221E1F"">ALL&Acirc;H İLMİNDEN YANSIMALARLA</FONT></P>"
        strTemp += "<br><P align=""center""><FONT face=""Verdana, Tahoma, Helvetica+Tahoma"" size=""+4"">KUR&rsquo;&Acirc;N-I KER&Icirc;M &Ccedil;&Ouml;Z&Uuml;M&Uuml;</FONT></P>"
        strTemp += "<br><br><br><P align=""center""><FONT face=""Verdana, Tahoma, Helvetica+Tahoma"" size=""+2"">KEMAL ARSLAN</FONT></P></BODY></HTML>"
        wbZenvaLio.Refresh()
        ' Navigating to about:blank first gives the control an empty document, and Document.Write
        ' then puts strTemp into it.
        wbZenvaLio.Navigate("about:blank")
        wbZenvaLio.Document.Write(strTemp)
        wbZenvaLio.Refresh()

        wbZenvaLioArama.Refresh()
        wbZenvaLioArama.Navigate("about:blank")
        wbZenvaLioArama.Document.Write(strTemp)
        wbZenvaLioArama.Refresh()

        LoadKuranToTreeView()

    End Sub

    Friend Sub LoadKuranToTreeView()
        ' Rebuilds the tree from scratch: one root node and, under it, one child per row from
        ' GetData(0, True), which returns each distinct sura ID and name ordered by ID.
        trwZenvaLio.Nodes.Clear()
        trwZenvaLio.Nodes.Add(New TreeNode("KUR'ÂN-I KERÎM ÇÖZÜMÜ"))
        Dim nCount As Int32

        Dim xDataRow As DataRow

        Dim xDataRowCollection As DataRowCollection

        Dim xTreeNode As New TreeNode
        xTreeNode = trwZenvaLio.Nodes(0)

        xDataRowCollection = GetData(0, True)

        ' nCount counts rows from 1 and serves as each child's key. Nodes.Add takes a string key,
        ' so the count 1 becomes the key "1", and nCount.ToString finds that same node to set its
        ' Tag to the sura ID. A row with ID 0 or below shows only its name, while a row with ID 2
        ' and name X shows as "2-) X".
        For Each xDataRow In xDataRowCollection
            nCount = nCount + 1
            If xDataRow("ZenvaLioSureID") <= 0 Then
                xTreeNode.Nodes.Add(nCount, xDataRow("ZenvaLioSureAdi"))
                xTreeNode.Nodes(nCount.ToString).Tag = xDataRow("ZenvaLioSureID")
            Else
                xTreeNode.Nodes.Add(nCount, xDataRow("ZenvaLioSureID") & "-) " & xDataRow("ZenvaLioSureAdi"))
                xTreeNode.Nodes(nCount.ToString).Tag = xDataRow("ZenvaLioSureID")
            End If

        Next
        trwZenvaLio.ExpandAll()

    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal; O'x becomes
    ''' O''x. Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return sValue
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Picks one of three query shapes, checked in order: sSearchText (words to search verse text
    ''' for), then sSearchWord (a word-list lookup), then neither (by sura). The rows always come
    ''' from a DataSet table named tbl_ZenvaLio, even when tbl_WordList is the table queried.
    ''' </summary>
    Friend Function GetData(ByVal nSureID As Int32, Optional ByVal bOnlySure As Boolean = False, Optional ByVal sSearchText As String() = Nothing, Optional ByVal sSearchWord As String = Nothing) As DataRowCollection
        Try
            Dim strSQL As String = ""
            Dim nCount As Int32

            If sSearchText IsNot Nothing Then 'bir cümle aranacak ise
                nCount = 0
                Dim strSearch As String = ""
                Dim nCount1 As Int32
                ' With the Latin option, each word may be found in either ZenvaLio or
                ' ZenvaLioArapcaLatin; without it, only ZenvaLio is searched.
                If Me.chkLatinArama.Checked Then
                    ' Each search word becomes one parenthesised group. Groups are joined with AND
                    ' when all words must match, otherwise with OR, and nothing is added after the
                    ' last group. For {"x","y"} with all words: "((ZenvaLio LIKE '%x%')) AND
                    ' ((ZenvaLio LIKE '%y%'))".
                    While nCount <= sSearchText.Length - 1
                        strSearch = strSearch & "("


                        strSearch = strSearch & "( ZenvaLio LIKE '%" & SqlText(sSearchText(nCount)) & "%' OR " & _
                                    "ZenvaLioArapcaLatin LIKE '%" & SqlText(sSearchText(nCount)) & "%')"

                        ' If the trimmed word is a key in _colSameWords, its value is split and
                        ' each piece adds another OR'd LIKE inside the same group, so a match on
                        ' any of those words satisfies the group. Split receives the characters of
                        ' "###", so it splits on each single # and RemoveEmptyEntries drops the
                        ' gaps; "x###y" yields x and y.
                        If _colSameWords.Contains(sSearchText(nCount).Trim) Then
                            Dim strW As String = _colSameWords.Item(sSearchText(nCount).Trim).ToString

                            Dim strWords() As String = strW.Split("###".ToCharArray, strW.Length, StringSplitOptions.RemoveEmptyEntries)
                            For nCount1 = 0 To strWords.Length - 1
                                strSearch = strSearch & " OR (ZenvaLio LIKE '%" & SqlText(strWords(nCount1)) & "%' OR " & _
                                                                "ZenvaLioArapcaLatin LIKE '%" & SqlText(strWords(nCount1)) & "%')"

                            Next
                        End If
                        strSearch = strSearch & ")"
                        nCount = nCount + 1
                        If nCount <= sSearchText.Length - 1 Then
                            If Me.chkAllWords.Checked Then
                                strSearch = strSearch & " AND "
                            Else
                                strSearch = strSearch & " OR "
                            End If
                        End If
                    End While
                Else
                    While nCount <= sSearchText.Length - 1
                        strSearch = strSearch & "("


                        strSearch = strSearch & "( ZenvaLio LIKE '%" & SqlText(sSearchText(nCount)) & "%')"

                        ' Same expansion as the Latin branch, but tested against ZenvaLio only.
                        If _colSameWords.Contains(sSearchText(nCount).Trim) Then
                            Dim strW As String = _colSameWords.Item(sSearchText(nCount).Trim).ToString

                            Dim strWords() As String = strW.Split("###".ToCharArray, strW.Length, StringSplitOptions.RemoveEmptyEntries)
                            For nCount1 = 0 To strWords.Length - 1
                                strSearch = strSearch & " OR (ZenvaLio LIKE '%" & SqlText(strWords(nCount1)) & "%')"
                            Next
                        End If
                        strSearch = strSearch & ")"
                        nCount = nCount + 1
                        If nCount <= sSearchText.Length - 1 Then
                            If Me.chkAllWords.Checked Then
                                strSearch = strSearch & " AND "
                            Else
                                strSearch = strSearch & " OR "
                            End If
                        End If
                    End While
                End If



                ' Every ’ in the finished condition becomes a backtick, so the LIKE patterns
                ' compare against text written with backticks.
                If strSearch.IndexOf("’") > 0 Then
                    strSearch = strSearch.Replace("’", "`")
                End If

                ' nSureID 0 returns the distinct suras that have any match. A non-zero ID returns
                ' that sura's verses ordered by ZenvaLioAyetID: with rdbOnlyFinded only the
                ' matching ones, and with rdbAllSigns all of them whatever the search.
                If nSureID = 0 Then
                    strSQL = "select  DISTINCT ZenvaLioSureID, ZenvaLioSureAdi from tbl_ZenvaLio Where " & strSearch & " ORDER BY ZenvaLioSureID"
                ElseIf Me.rdbOnlyFinded.Checked Then
                    strSQL = "select  * from tbl_ZenvaLio Where  ZenvaLioSureID=" & nSureID & " AND (" & strSearch & ") ORDER BY ZenvaLioAyetID"
                ElseIf Me.rdbAllSigns.Checked Then
                    strSQL = "select  * from tbl_ZenvaLio Where  ZenvaLioSureID=" & nSureID & " ORDER BY ZenvaLioAyetID"
                End If
            ElseIf sSearchWord IsNot Nothing Then
                If sSearchWord = "manipulate" Then
                    strSQL = "select ZenvaLioID,ZenvaLioSureID,ZenvaLioAyetID,ZenvaLioArapca,ZenvaLioArapcaLatin,ZenvaLio from tbl_ZenvaLio Where ZenvaLio ORDER BY ZenvaLioAyetID"
                ElseIf sSearchWord = "T" Then
                    strSQL = "select DISTINCT WordsClear from tbl_WordList Where WordsType='T' ORDER BY WordsClear"
                Else
                    ' A word without a backtick may match either WordsAllClear or WordsClear,
                    ' while one containing a backtick is matched on WordsClear only.
                    If sSearchWord.IndexOf("`") = -1 Then
                        strSQL = "select Words from tbl_WordList Where WordsAllClear='" & SqlText(sSearchWord) & "' or WordsClear='" & SqlText(sSearchWord) & "' ORDER BY WordsClear"
                    Else
                        strSQL = "select Words from tbl_WordList Where WordsClear='" & SqlText(sSearchWord) & "' ORDER BY WordsClear"
                    End If

                End If

            Else

                ' With no search input, bOnlySure False gives every verse row of sura nSureID in
                ' verse order, and True gives the distinct sura list used by LoadKuranToTreeView.
                If bOnlySure = False Then
                    strSQL = "select * from tbl_ZenvaLio Where ZenvaLioSureID=" & nSureID & " ORDER BY ZenvaLioAyetID"
                Else
                    strSQL = "select DISTINCT ZenvaLioSureID, ZenvaLioSureAdi from tbl_ZenvaLio ORDER BY ZenvaLioSureID"
                End If

            End If

            Dim xDataAdapter As OleDbDataAdapter
            xDataAdapter = New OleDbDataAdapter(strSQL, _oConn)

            Dim xDataSet As DataSet
            xDataSet = New DataSet("tbl_ZenvaLio")

            ' Fill opens _oConn if it is closed and returns it to that state afterward, so callers
            ' need not open the connection.
            xDataAdapter.Fill(xDataSet, "tbl_ZenvaLio")


            Dim xDataTable As DataTable
            xDataTable = xDataSet.Tables("tbl_ZenvaLio")
            Dim xDataRowCollection As DataRowCollection = xDataTable.Rows

            ' The table, set and adapter are disposed before returning; the returned collection is
            ' still the table's own Rows collection.
            xDataTable.Dispose()
            xDataSet.Dispose()
            xDataAdapter.Dispose()

            Return xDataRowCollection

        Catch
            ' Error 5 ends the process. If the data file is missing, a "file not found" message is
            ' shown first; otherwise the run-as-administrator message is shown. Any other error is
            ' thrown on to the caller.
            If Err.Number = 5 Then 'The database must be opened exclusively
                If Dir(_strAppPath & "\ZenvaLio.ah") = "" Then 'data dosyası silinmiş
                    MsgBox("Data dosyası bulunamadı.", _
                        MsgBoxStyle.Critical, "Data Dosyası")
                    End
                End If

                MsgBox("Vista ve üzeri işletim sistemlerinde programın yönetici olarak kurulması ve çalıştırılması gerekmektedir. " & vbCrLf & vbCrLf & _
                    "Lütfen programı kapatarak 'Kuran Çözümü Programı' üzerinde sağ tıklayıp 'Run As Administrator/Yönetici Olarak Çalıştır' seçeneği ile kurulumu tekrar başlatın. " & _
                    vbCrLf & vbCrLf & _
                     "Kurulumu bu şekilde tamamladığınız halde program bu hatayı tekrar veriyorsa lütfen programı kapatıp kurulmuş olan 'Kuran Çözümü Programı' üzerinde sağ tıklayarak " & _
                     "'Run As Administrator/Yönetici Olarak Çalıştır' seçeneği ile programı tekrar çalıştırın." & _
                    vbCrLf & vbCrLf & _
                    "Sorun devam ederse lütfen menüden Hata Bildirim formuna girerek detaylı bildirim yapın.", _
                    MsgBoxStyle.Critical, "Yönetici Olarak Çalıştır")
                End 'The database must be opened exclusively
            End If
            ' Throw with no operand rethrows the current exception and keeps its original stack
            ' trace.
            Throw
        End Try

    End Function
#End Region

End Class
