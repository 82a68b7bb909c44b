' Checks, when the form is first shown, that each row of a Jet database file in the startup folder
' matches its stored check value, and stops the app if one does not. GetData reads rows through
' the shared OleDb connection, filtered by a LIKE word and an optional chapter ID. CheckData calls
' it and, for each row, rebuilds an expected check string from three text columns, then compares
' it with the stored column. The Shown handler runs the check after painting and closes this form
' on either outcome.
#Region "Imports"

Imports System.Data
Imports System.Data.OleDb

#End Region

Public NotInheritable Class QualaTia

#Region "Declares"

    ''' <summary>
    ''' Field initializers run in declaration order, so the path must come before the connection
    ''' string that uses it.
    ''' </summary>
    Protected _strAppPath As String = Application.StartupPath
    Protected _strConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _strAppPath + "\ZenvaLio.ah"
    Protected _oConn As New OleDb.OleDbConnection(_strConnectionString)

#End Region


    Private Sub QualaTia_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    ''' <summary>
    ''' Returns False on the first mismatching row. With no rows it reaches End Function without a
    ''' Return, so it also yields False.
    ''' </summary>
    Private Function CheckData() As Boolean
        ' Chapter 0 and the word "a" give every chapter's rows whose commentary contains "a"; only
        ' those rows are checked.
        Dim _dRows As DataRowCollection = GetData(0, False, Nothing, "a")
        If _dRows.Count > 0 Then
            _oConn.Open()
            For Each _drRow As DataRow In _dRows
                ' Rows with a chapter ID of 0 or less are skipped and never fail the check.
                If _drRow("ZenvaLioSureID") > 0 Then
                    Dim _nSureID As Integer = _drRow("ZenvaLioSureID")
                    ' Val gives 0 for a non-numeric verse ID, which makes the marker number 0.
                    Dim _nAyetID As Integer = Val(_drRow("ZenvaLioAyetID"))
                    ' The marker number is chapter times verse times 3, e.g. 2 and 5 give "
                    ' ####30####", and it is stripped before the text is measured.
                    Dim _sArapca As String = _drRow("ZenvaLioArapca").ToString.Replace(" ####" & _nSureID * _nAyetID * 3 & "####", "")
                    Dim _sArapcaLatin As String = _drRow("ZenvaLioArapcaLatin").ToString.Replace(" ####" & _nSureID * _nAyetID * 3 & "####", "")
                    Dim _sKuranCozumu As String = _drRow("ZenvaLio").ToString.Replace(" ####" & _nSureID * _nAyetID * 3 & "####", "")
                    Dim _lnLenArapca As Long = _sArapca.Length
                    Dim _lnLenArapcaLatin As Long = _sArapcaLatin.Length
                    Dim _lnLenKuranCozumu As Long = _sKuranCozumu.Length
                    ' The search start is half the chapter-verse product, or half the text length
                    ' when the text is shorter. With chapter 3 and verse 3, half is 4.5, and a
                    ' 20-character text stores CLng(4.5) = 4 by banker's rounding.
                    If _lnLenArapca < ((_nSureID * _nAyetID) / 2) Then
                        _lnLenArapca = _lnLenArapca / 2
                    Else
                        _lnLenArapca = ((_nSureID * _nAyetID) / 2)
                    End If
                    If _lnLenArapcaLatin < ((_nSureID * _nAyetID) / 2) Then
                        _lnLenArapcaLatin = _lnLenArapcaLatin / 2
                    Else
                        _lnLenArapcaLatin = ((_nSureID * _nAyetID) / 2)
                    End If
                    If _lnLenKuranCozumu < ((_nSureID * _nAyetID) / 2) Then
                        _lnLenKuranCozumu = _lnLenKuranCozumu / 2
                    Else
                        _lnLenKuranCozumu = ((_nSureID * _nAyetID) / 2)
                    End If
                    ' Each position becomes the first space at or after that start, or -1 when
                    ' there is none.
                    _lnLenArapca = _sArapca.IndexOf(" ", CInt(_lnLenArapca))
                    _lnLenArapcaLatin = _sArapcaLatin.IndexOf(" ", CInt(_lnLenArapcaLatin))
                    _lnLenKuranCozumu = _sKuranCozumu.IndexOf(" ", CInt(_lnLenKuranCozumu))
                    ' A position below 1 falls back to the first space anywhere in the text.
                    If _lnLenArapca < 1 Then
                        _lnLenArapca = 0
                        _lnLenArapca = _sArapca.IndexOf(" ", CInt(_lnLenArapca))
                    End If
                    If _lnLenArapcaLatin < 1 Then
                        _lnLenArapcaLatin = 0
                        _lnLenArapcaLatin = _sArapcaLatin.IndexOf(" ", CInt(_lnLenArapcaLatin))
                    End If
                    If _lnLenKuranCozumu < 1 Then
                        _lnLenKuranCozumu = 0
                        _lnLenKuranCozumu = _sKuranCozumu.IndexOf(" ", CInt(_lnLenKuranCozumu))
                    End If
                    ' If there is still no space, or the space is at index 0, the position used is
                    ' 0.
                    If _lnLenArapca < 1 Then _lnLenArapca = 0
                    If _lnLenArapcaLatin < 1 Then _lnLenArapcaLatin = 0
                    If _lnLenKuranCozumu < 1 Then _lnLenKuranCozumu = 0
                    ' The expected fragment is "pos ####N####pos". Example: pos 7, sure 2, ayet 5
                    ' gives "7 ####30####7". ZenvaLioPass must equal all three fragments joined,
                    ' compared after trimming.
                    _sArapca = _lnLenArapca & " ####" & _nSureID * _nAyetID * 3 & "####" & _lnLenArapca
                    _sArapcaLatin = _lnLenArapcaLatin & " ####" & _nSureID * _nAyetID * 3 & "####" & _lnLenArapcaLatin
                    _sKuranCozumu = _lnLenKuranCozumu & " ####" & _nSureID * _nAyetID * 3 & "####" & _lnLenKuranCozumu
                    ' Refresh repaints the label at once, since the loop holds the UI thread.
                    ApilicationAction.Text = _nSureID & ")" & _drRow("ZenvaLioSureAdi") & " Yükleniyor..."
                    Me.ApilicationAction.Refresh()
                    ' One mismatching row is enough; the connection is closed before returning on
                    ' this path and after the loop.
                    If _drRow("ZenvaLioPass").ToString.Trim <> (_sArapca & _sArapcaLatin & _sKuranCozumu).Trim Then
                        MsgBox("Veritabanı hatalı, lütfen programı tekrar yükleyin!", MsgBoxStyle.Critical, "Veritabanı Hatası")
                        _oConn.Close()
                        Return False
                    End If
                End If
            Next
            _oConn.Close()
            Return True
        End If
    End Function

    Friend Function GetData(ByVal nSureID As Integer, Optional ByVal bOnlySure As Boolean = False, Optional ByVal sSearchText() As String = Nothing, Optional ByVal sSearchWord As String = Nothing) As DataRowCollection
        Try
            Dim _sSelect As String = ""
            ' The rows whose commentary holds the search word; chapter 0 takes every chapter, any
            ' other ID only that one.
            _sSelect = "select ZenvaLioID,ZenvaLioSureAdi,ZenvaLioSureID,ZenvaLioAyetID,ZenvaLioArapca,ZenvaLioArapcaLatin,ZenvaLio,ZenvaLioPass from tbl_ZenvaLio Where ZenvaLio LIKE ?"
            ' OleDb placeholders are positional, so the word parameter must be added before the
            ' chapter parameter to match the order of the two question marks.
            If nSureID <> 0 Then _sSelect = _sSelect & " AND ZenvaLioSureID=?"
            Dim _oAdapter As New System.Data.OleDb.OleDbDataAdapter(_sSelect, _oConn)
            ' A Nothing word joins as an empty string, so the pattern becomes "%%".
            _oAdapter.SelectCommand.Parameters.AddWithValue("@Word", "%" & sSearchWord & "%")
            If nSureID <> 0 Then _oAdapter.SelectCommand.Parameters.AddWithValue("@SureID", nSureID)
            Dim _ds As New DataSet("tbl_ZenvaLio")
            _oAdapter.Fill(_ds, "tbl_ZenvaLio")
            ' The rows belong to a new DataSet for each call.
            Return _ds.Tables("tbl_ZenvaLio").Rows
        Catch
            ' Only error number 5 is handled. A missing data file ends the app, and any other
            ' cause shows the administrator advice. Every other error is thrown on to the caller.
            If Err.Number = 5 Then
                ' Dir returns an empty string when the file does not exist.
                If Dir(_strAppPath & "\ZenvaLio.ah") = "" Then
                    MsgBox("Data dosyası bulunamadı.", MsgBoxStyle.Critical, "Data Dosyası")
                    End
                End If
                MsgBox("Vista ve üzeri işletim sistemlerinde programın yönetici olarak kurulması ve çalıştırılması gerekmektedir. " & vbNewLine & vbNewLine & _
                       "Lütfen programı kapatarak 'Kuran Çözümü Programı' üzerinde sağ tıklayıp 'Run As Administrator/Yönetici Olarak Çalıştır' seçeneği ile kurulumu tekrar başlatın. " & vbNewLine & vbNewLine & _
                       "Kurulumu bu şekilde tamamladığınız halde program bu hatayı tekrar veriyorsa lütfen programı kapatıp kurulmuş olan 'Kuran Çözümü Programı' üzerinde sağ tıklayarak 'Run As Administrator/Yönetici Olarak Çalıştır' seçeneği ile programı tekrar çalıştırın." & vbNewLine & vbNewLine & _
                       "Sorun devam ederse lütfen menüden Hata Bildirim formuna girerek detaylı bildirim yapın.", MsgBoxStyle.Critical, "Yönetici Olarak Çalıştır")
                End
            End If
            ' Rethrows the original exception unchanged.
            Throw
        End Try
    End Function

    Private Sub QualaTia_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Paints the form before the check blocks the UI thread.
        Me.Refresh()
        If CheckData() = False Then
            ' frmZenvaLio is the main form, and shutdown follows it closing, so this ends the app.
            frmZenvaLio.Close()
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub
End Class
