Imports System.IO
Imports ZenvaLio

''' <summary>
''' Data files are changed only inside a Using of Data, whose Dispose copies the shipped files back.
''' sqlite3 prints a row's columns joined by "|", and the expected strings follow that.
''' </summary>
Public Class MaintenanceTests
    <Fact>
    Public Sub IndexingOffersTheIndexedWordsAsSuggestions()
        Using New Data
            ' The list is emptied first, so any "görür" counted afterwards can only come from this
            ' indexing run.
            Data.Sql("DELETE FROM tbl_WordList;")
            Ui.Run(Sub()
                       Dim frm As frmZenvaLio = Ui.Main(True)
                       ' The answer is set before the click. One "Enter Type" caption is expected,
                       ' then the single message "bitti".
                       Ui.InputAnswer = "T"
                       Ui.Click(frm.btnIndexing)
                       Assert.Equal({"Enter Type", "bitti"}, Ui.Captions.Take(1).Concat(Ui.Messages))
                       Assert.Equal("1", Data.Sql("SELECT count(*) FROM tbl_WordList WHERE Words = 'görür';"))

                       frm = Ui.Main(True)
                       frm.tbZenvaLio.SelectedIndex = 1
                       ' Each try clears the text before typing "bahç", because giving a TextBox
                       ' the text it already holds raises no TextChanged. The function returns
                       ' True only once suggestions are listed.
                       Ui.WaitFor(Function()
                                      frm.txtSearch.Text = ""
                                      frm.txtSearch.Text = "bahç"
                                      Return frm.lstSearch.Items.Count > 0
                                  End Function)
                       Assert.Equal({"bahçe", "bahçededir", "bahçenin", "bahçıvan"}, frm.lstSearch.Items.Cast(Of Object).Select(Function(o) o.ToString))
                   End Sub)
            ' Indexing with type T is expected to leave tbl_WordListA empty.
            Assert.Equal("0", Data.Sql("SELECT count(*) FROM tbl_WordListA;"))
        End Using
        ' This runs after the Using, so the main form opens again on the restored files.
        Ui.Run(Sub() Ui.Main(True))
    End Sub

    <Fact>
    Public Sub IndexingAnyOtherTypeIndexesTheTransliteration()
        Using New Data
            Dim sWords As String = Data.Sql("SELECT count(*) FROM tbl_WordList;")
            Ui.Run(Sub()
                       Ui.InputAnswer = "A"
                       Ui.Click(Ui.Main().btnIndexing)
                       Ui.InputAnswer = "T"
                   End Sub)
            ' With type A the transliteration is indexed. "nurun" gets the same Words and
            ' WordsClear, a hyphenated form like "fil-kalb" stays one word, a commentary word such
            ' as "bahçenin" is left out, and tbl_WordList keeps its count.
            Assert.Equal("nurun|nurun", Data.Sql("SELECT Words, WordsClear FROM tbl_WordListA WHERE Words = 'nurun';"))
            Assert.Equal("1", Data.Sql("SELECT count(*) FROM tbl_WordListA WHERE Words = 'fil-kalb';"))
            Assert.Equal("0", Data.Sql("SELECT count(*) FROM tbl_WordListA WHERE Words = 'bahçenin';"))
            Assert.Equal(sWords, Data.Sql("SELECT count(*) FROM tbl_WordList;"))
        End Using
    End Sub

    ''' <summary>
    ''' The HTML export that the import reads: chapters after "#", each a name after "£" and its
    ''' verses, each "<b>N-) </b>" with its transliteration and commentary split by ";". It lies,
    ''' and the chapter files come, under the program's own paths, which Mono without MONO_IOMAP
    ''' reads as file names beside the program's folder.
    ''' </summary>
    Private Shared ReadOnly _sImportFile As String = Application.StartupPath & "\AH_PDF\kuran_cozum_lt.html"

    ''' <summary>
    ''' Writes three chapters of 3, 4 and 5 verses, 12 in all. A verse is left out when its
    ''' chapter's verse count times 10 plus its number equals nSkipVerse. Import(43) drops Yol's
    ''' verse 3 (4 × 10 + 3). Import(0) drops none, since the smallest value is 3 × 10 + 1 = 31.
    ''' </summary>
    Private Shared Sub Import(ByVal nSkipVerse As Integer)
        Dim sbHtml As New Text.StringBuilder
        For Each oChapter In {New With {.Name = "Işık Yeni", .Verses = 3}, New With {.Name = "Yol", .Verses = 4}, New With {.Name = "Bahçe", .Verses = 5}}
            sbHtml.Append("#£" & oChapter.Name & "<p>")
            For nVerse As Integer = 1 To oChapter.Verses
                If oChapter.Verses * 10 + nVerse <> nSkipVerse Then sbHtml.Append("<b>" & nVerse & "-) </b>yeni okunuş " & nVerse & ";" & oChapter.Name & " için yeni açıklama " & nVerse & ".")
            Next
        Next
        File.WriteAllText(_sImportFile, sbHtml.ToString)
    End Sub

    Private Shared Sub ClickImport()
        Ui.Run(Sub() Ui.Click(Ui.Main().btnLoadNewData))
    End Sub

    <Fact>
    Public Sub ImportUpdatesTheTextsAndWritesChapterFiles()
        Using New Data
            ' Removes the chapters with negative ids, leaving chapters 1 to 3, the ones the
            ' generated file holds.
            Data.Sql("DELETE FROM tbl_ZenvaLio WHERE ZenvaLioSureID < 0;")
            Dim sChapterFile As String = Application.StartupPath & "\AH_PDF\Sureler\3-Bahçe.html"
            ' The file is deleted first, so the file read at the end can only have been written by
            ' this import.
            File.Delete(sChapterFile)
            Import(0)
            ClickImport()
            Assert.Equal({"bitti"}, Ui.Messages)
            ' The name, transliteration and commentary come from the file. The Arabic name keeps
            ' its stored value, since the file gives none.
            Assert.Equal("Işık Yeni|yeni okunuş 2|Işık Yeni için yeni açıklama 2.|الضياء",
                         Data.Sql("SELECT ZenvaLioSureAdi, ZenvaLioArapcaLatin, ZenvaLio, ZenvaLioSureArapcaAdi FROM tbl_ZenvaLio WHERE ZenvaLioSureID = 1 AND ZenvaLioAyetID = 2;"))
            ' 12 is every verse of the generated file: 3 + 4 + 5.
            Assert.Equal("12", Data.Sql("SELECT count(*) FROM tbl_ZenvaLio WHERE ZenvaLio LIKE '% için yeni açıklama %';"))
            Assert.StartsWith("<p><br><br><b>1-) </b>yeni okunuş 1;Bahçe için yeni açıklama 1.<br><br><b>2-) </b>", File.ReadAllText(sChapterFile))
        End Using
    End Sub

    <Fact>
    Public Sub ImportThatFailsToParseLeavesTheDataOpenToTheNextRun()
        Using New Data
            Data.Sql("DELETE FROM tbl_ZenvaLio WHERE ZenvaLioSureID < 0;")
            Import(0)
            ' Replace acts on every occurrence, so verse 2 of each of the three chapters loses the
            ' ";" between its transliteration and its commentary.
            File.WriteAllText(_sImportFile, File.ReadAllText(_sImportFile).Replace("yeni okunuş 2;", "yeni okunuş 2 "))
            Assert.IsType(Of ArgumentOutOfRangeException)(Assert.Throws(Of Reflection.TargetInvocationException)(Sub() ClickImport()).InnerException)
            ' A well-formed file imported right afterwards must still succeed, so the failed run
            ' must not keep the data from being used again.
            Import(0)
            ClickImport()
            Assert.Equal({"bitti"}, Ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ImportRefusesWhenAVerseHasNoCounterpart()
        Using New Data
            Data.Sql("DELETE FROM tbl_ZenvaLio WHERE ZenvaLioSureID < 0;")
            Dim sText As String = Data.Sql("SELECT ZenvaLio FROM tbl_ZenvaLio WHERE ZenvaLioSureID = 2 AND ZenvaLioAyetID = 3;")
            Import(43)
            ClickImport()
            Assert.Equal({"Eksik ayet var!"}, Ui.Messages)
            Assert.Equal(sText, Data.Sql("SELECT ZenvaLio FROM tbl_ZenvaLio WHERE ZenvaLioSureID = 2 AND ZenvaLioAyetID = 3;"))
            ' tbl_ZenvaLioAH is expected to hold 11 rows, the 12 generated verses less the one
            ' omitted, while tbl_ZenvaLio keeps its text.
            Assert.Equal("11", Data.Sql("SELECT count(*) FROM tbl_ZenvaLioAH;"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportStoresEachChapterPageInKitaplar()
        Using New Data
            Ui.Run(Sub()
                       Dim frm As frmZenvaLio = Ui.Main(True)
                       Ui.Click(frm.btnLoadToKitaplar)
                       Assert.Equal({"bitti"}, Ui.Messages)
                   End Sub)
            Dim sKonu As String = Data.Sql("SELECT Konu FROM tbl_Konu WHERE IcerikID = 1470;", "KITAPLAR.mdb")
            ' Each chapter page is expected as its own tbl_Konu row in KITAPLAR.mdb, with each
            ' verse written as an italic transliteration line followed by the commentary. Only the
            ' second page is expected to hold the BismillahirRahmânirRahiym line.
            Assert.Contains("<br><BODY><i>1-) ed-diya nurun fil-kalb</i><br>Işık, kalbin içindeki bilgiyi gösterir. İnsan onunla kendi yolunu görür.<br>", sKonu)
            Assert.DoesNotContain("BismillahirRahmânirRahiym", sKonu)
            sKonu = Data.Sql("SELECT Konu FROM tbl_Konu WHERE IcerikID = 1471;", "KITAPLAR.mdb")
            Assert.Contains("BismillahirRahmânirRahiym", sKonu)
            Assert.Contains("<i>4-) ven-nuru delilun fit-tarik</i><br>Işık yolu gösterir; Işığa güvenen kişi yolunu şaşırmaz.<br>", sKonu)
            Assert.Contains("<i>5-) vel-kullu fil-hadika</i>", Data.Sql("SELECT Konu FROM tbl_Konu WHERE IcerikID = 1472;", "KITAPLAR.mdb"))
        End Using
        Ui.Run(Sub() Ui.Main(True))
    End Sub
End Class
