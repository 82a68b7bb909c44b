' Declares the form's controls and the state its search and display code shares: tab pages, tree
' views, web browsers, search option check boxes and radio buttons, a timer, and buttons for
' loading, indexing and moving up and down. Field initializers build an OLE DB Jet connection to a
' database file in the program's startup folder. Arrays and collections hold the search words, the
' colors paired with them and the positions used for colorizing and navigation, while Boolean
' flags and counters keep their values between calls as fields.
Imports System.Data.OleDb

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmZenvaLio
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Every control declared below stays Nothing until InitializeComponent creates it, so no code
    ''' may touch the controls before this call.
    ''' </summary>
    Public Sub New()
        'Windows Form Designer gerektirmektedir.
        InitializeComponent()
    End Sub

    'Form, bileşen listesini temizlemek için geçersiz kılınıyor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form release its own resources even if disposing the
        ' component container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, when disposing is True,
            ' and is skipped when it is Nothing.
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form Designer gerekli
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents tbZenvaLio As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents trwZenvaLio As System.Windows.Forms.TreeView
    Friend WithEvents trwZenvaLioArama As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents wbZenvaLio As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkKuranCozumuArama As System.Windows.Forms.CheckBox
    Friend WithEvents chkLatinArama As System.Windows.Forms.CheckBox
    Friend WithEvents chkArabicArama As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkOnlyAllWords As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllWords As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkKuranCozumu As System.Windows.Forms.CheckBox
    Friend WithEvents chkLatin As System.Windows.Forms.CheckBox
    Friend WithEvents chkArabic As System.Windows.Forms.CheckBox
    Friend WithEvents tmrChekXML As System.Windows.Forms.Timer
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbClosed As System.Windows.Forms.RadioButton
    Friend WithEvents rdbOpened As System.Windows.Forms.RadioButton
    Friend WithEvents lstSearch As System.Windows.Forms.ListBox
    Friend WithEvents btnLoadNewData As System.Windows.Forms.Button
    Friend WithEvents btnLoadToKitaplar As System.Windows.Forms.Button
    Friend WithEvents btnManup As System.Windows.Forms.Button
    Friend WithEvents btnIndexing As System.Windows.Forms.Button
    Friend WithEvents btnIndexClear As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents rdbOnlyFinded As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAllSigns As System.Windows.Forms.RadioButton
    Friend WithEvents lblIcındeAra As System.Windows.Forms.Label
    Friend WithEvents txtSearchContent As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchContent As System.Windows.Forms.Button
    Friend WithEvents lblSeparetor2 As System.Windows.Forms.Label
    Friend WithEvents lblSeparetor1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents wbZenvaLioArama As System.Windows.Forms.WebBrowser
#End Region

    ''' <summary>
    ''' Field initializers run in declaration order, so the startup path must be set before the
    ''' connection string, and the string before the connection; reordering these lines would build
    ''' the string before the path is set.
    ''' </summary>
    Protected _strAppPath As String = Application.StartupPath
    ''' <summary>
    ''' The Jet 4.0 provider opens ZenvaLio.ah in the startup folder as an Access database, whatever
    ''' its extension.
    ''' </summary>
    Protected _strConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;" + _
        "Data Source=" + _strAppPath + "\ZenvaLio.ah"
    ''' <summary>
    ''' Creating the connection does not open it; code using it must open and close it.
    ''' </summary>
    Protected _oConn As New OleDbConnection(_strConnectionString)

    '_strSearchString Search sonuçlarının renklendirilmek için kullanılacak olan listbox daki 
    'kelimeler temsil ediliyor.
    '_strColor ilgili _strSearchString sıralaması ile kullanılacak olan renkleri temsil
    'ediyor. MSDN Color Table takip edilmektedir.
    Protected _strSearchString() As String
    ''' <summary>
    ''' VB array bounds are upper indices, so this holds seven colors, indices 0 through 6, matched
    ''' by position to the search strings.
    ''' </summary>
    Protected _strColor(6) As String
    Protected _bFromListIndexChanged As Boolean
    Protected _bFromBackSpace As Boolean
    Protected _bFromUpDown As Boolean
    Protected _sTabCaption0, _sTabCaption1 As String
    ''' <summary>
    ''' Thirty-four entries, 0 through 33; the two search word arrays below hold seventeen, 0
    ''' through 16.
    ''' </summary>
    Protected _strWords(33) As String
    Protected _strWordsWithHead(33) As String
    Protected _strWordsSearch(16) As String
    Protected _strWordsSearchWithHead(16) As String
    'Kelimeler arraylistinde depolanıyor 
    Protected _sWordsArr(0) As String
    'Aramada bulunan words collection'ı
    Protected _colWordsArrOrj As New Collection
    '_colColorized aranan kelimelerin içerdiği tüm kelimelerin renklendirilip
    'indis
    Protected _colColorized As New Collection
    '_colSameWords ise (_colColorized collection u içinde tüm içerme olasılığı olan 
    'kelimeler tutuluyor (dolayısıyla aynı kelimeler çok defa tekrar ediliyor kendine
    'kadar da içinde ) bu yüzden sadece bir defa yukarı aşağı butonlarında nereye gidileceği 
    'hesaplanıyor
    Protected _colSameWords As Collection
    ''' <summary>
    ''' _bLoaded starts True while _bHTMLLoaded starts False.
    ''' </summary>
    Protected _bLoaded As Boolean = True
    Protected _bHTMLLoaded As Boolean = False
    Protected _nATagCount As Integer = 0
    Protected _nLastATagPos As Integer = 0
    Protected _bFromSearchContent As Boolean = False
    Protected _colContentColorized As New Collection
    ''' <summary>
    ''' Like _colSameWords, this collection is declared without New and stays Nothing until
    ''' assigned, unlike the other collections, which exist from construction.
    ''' </summary>
    Protected _colContentSameWords As Collection
    Protected _strContentSearchString() As String
    ''' <summary>
    ''' Seven entries, 0 through 6, the content-search counterpart of _strColor.
    ''' </summary>
    Protected _strContentColor(6) As String
    Protected _bFromLoadKitaplar As Boolean = False

End Class
