Imports ZenvaLio

''' <summary>
''' Form work runs through Ui.Run. The test that edits data does so inside a Using of Data, which
''' first copies both data files aside and copies them back on Dispose, so later tests see the
''' shipped files.
''' </summary>
Public Class DataTests
    <Fact>
    Public Sub SplashCheckPassesOnShippedData()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Dim frmSplash As QualaTia = Ui.Splash()
                   frmSplash.ShowDialog()
                   Assert.Empty(Ui.Captions)
                   ' The splash is expected to end on its last step, the one named after chapter
                   ' 3, without raising any message caption.
                   Assert.Equal("3)Bahçe Yükleniyor...", frmSplash.ApilicationAction.Text)
                   Assert.True(frm.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub SplashRefusesRowWhosePassNoLongerFits()
        Ui.Run(Sub() Ui.Main())
        Using New Data
            ' Only the copied file is changed: Data.Sql writes through sqlite3 to the file that
            ' Dispose later puts back.
            Data.Sql("UPDATE tbl_ZenvaLio SET ZenvaLioPass = '1 ####6####1' || ZenvaLioPass WHERE ZenvaLioID = 9;")
            Ui.Run(Sub()
                       Ui.Splash().ShowDialog()
                       Assert.Equal({"Veritabanı Hatası"}, Ui.Captions)
                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub SplashReadsTheRowsThatHoldItsWord()
        Ui.Run(Sub()
                   Dim frmSplash As QualaTia = Ui.Splash()
                   Dim oRows As DataRowCollection = frmSplash.GetData(0, False, Nothing, "bilgi")
                   ' The expected ids are in ascending order, so the row order is checked as well
                   ' as the set. With 2 as the first argument, the same call is expected to give
                   ' 10 and 11 for another word.
                   Assert.Equal({"1", "5", "7", "12", "15"}, oRows.Cast(Of DataRow).Select(Function(r) r("ZenvaLioID").ToString))
                   oRows = frmSplash.GetData(2, False, Nothing, "yolun")
                   Assert.Equal({"10", "11"}, oRows.Cast(Of DataRow).Select(Function(r) r("ZenvaLioID").ToString))
               End Sub)
    End Sub

    <Fact>
    Public Sub GetDataGivesChaptersWordsAndRelatedForms()
        Ui.Run(Sub()
                   Dim frm As frmZenvaLio = Ui.Main()
                   Dim oChapters As DataRowCollection = frm.GetData(0, True)
                   Assert.Equal({"-4 Önsöz", "-3 Okuyucuya Not", "-2 Kısaltmalar", "-1 Giriş", "1 Işık", "2 Yol", "3 Bahçe"},
                                oChapters.Cast(Of DataRow).Select(Function(r) r("ZenvaLioSureID") & " " & r("ZenvaLioSureAdi")))
                   ' With "T", WordsClear is expected to hold the lowercase forms but not the
                   ' capitalised "Işık", and to hold no word twice.
                   Dim oWords As List(Of String) = frm.GetData(0, False, Nothing, "T").Cast(Of DataRow).Select(Function(r) r("WordsClear").ToString).ToList
                   Assert.Contains("ışık", oWords)
                   Assert.Contains("insan", oWords)
                   Assert.DoesNotContain("Işık", oWords)
                   Assert.Equal(oWords.Distinct.Count, oWords.Count)
                   ' Both sides are sorted, so only the set of forms is compared, not the order
                   ' GetData gives them in.
                   Assert.Equal({"Işık", "ışık", "Işığa", "ışığı"}.OrderBy(Function(s) s),
                                frm.GetData(0, False, Nothing, "ışık").Cast(Of DataRow).Select(Function(r) r("Words").ToString).OrderBy(Function(s) s))
               End Sub)
    End Sub
End Class
