' Loads WordsClear values into a word array and rewrites words through paired substring
' replacements.
Imports System.Data
Imports System.Data.OleDb
Partial Public Class frmZenvaLio

    Private Sub BackgroundProcess()
        Dim Row As Object
        Dim RowRec As DataRowCollection
        Dim sSelectString As String = "T"
        Dim sSerch As String = ""
        Dim sSearchHead As String = ""
        Dim iRecordCount As Integer = 0
        RowRec = GetData(0, False, Nothing, sSelectString)
        If RowRec.Count > 0 Then
            ' The array gets Count+1 slots and filling starts at 1, so three rows fill slots 1–3
            ' and leave slot 0 empty.
            ReDim _sWordsArr(RowRec.Count)
            For Each Row In RowRec
                iRecordCount += 1
                sSerch = Row("WordsClear").ToString
                _sWordsArr(iRecordCount) = sSerch
            Next
        End If
    End Sub

    Private Function WordParser(ByVal sWord) As String
        ' Pairs apply in index order, so later pairs also see earlier results.
        For i As Integer = 0 To _strWordsSearch.Length - 1
            sWord = sWord.Replace(_strWordsSearch(i), _strWordsSearchWithHead(i))
        Next
        Return sWord.Replace("’", "`")

    End Function


End Class
