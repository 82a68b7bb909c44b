' Stand-in for the WebBrowser control, whose browser engine Mono does not have. It is compiled into
' the program on other systems in place of System.Windows.Forms.WebBrowser. It keeps what the
' program writes and shows the page's text, with tags removed and entities decoded, in a read-only
' text view. Only the members that the program calls are here.

Imports System.Drawing
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Windows.Forms

    Public Class WebBrowser
        Inherits Control

        Friend ReadOnly View As New TextBox With {.Multiline = True, .ReadOnly = True, .HideSelection = False,
                                                  .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .BackColor = Color.White}
        Private _oDocument As HtmlDocument
        Private _sStatusText As String = ""

        Public Event Navigating As WebBrowserNavigatingEventHandler

        Public Sub New()
            Controls.Add(View)
        End Sub

        Public ReadOnly Property Document As HtmlDocument
            Get
                Return _oDocument
            End Get
        End Property

        ''' <summary>
        ''' Navigate loads its page at once here, so a page is complete as soon as there is one.
        ''' </summary>
        Public ReadOnly Property ReadyState As WebBrowserReadyState
            Get
                Return If(_oDocument Is Nothing, WebBrowserReadyState.Uninitialized, WebBrowserReadyState.Complete)
            End Get
        End Property

        Public ReadOnly Property StatusText As String
            Get
                Return _sStatusText
            End Get
        End Property

        ''' <summary>
        ''' Raises Navigating; unless a handler cancels it, an empty document is started.
        ''' </summary>
        Public Sub Navigate(ByVal urlString As String)
            Dim e As New WebBrowserNavigatingEventArgs(New Uri(urlString), "")
            RaiseEvent Navigating(Me, e)
            If e.Cancel Then Exit Sub
            _oDocument = New HtmlDocument(Me)
            ShowPage()
            _sStatusText = "Done"
        End Sub

        ''' <summary>
        ''' Keeps what was written.
        ''' </summary>
        Public Overrides Sub Refresh()
            MyBase.Refresh()
            _sStatusText = "Done"
        End Sub

        Public Overloads Sub Refresh(ByVal opt As WebBrowserRefreshOption)
            Refresh()
        End Sub

        Friend Sub ShowPage()
            View.Text = _oDocument.Render(Nothing)
        End Sub

        Friend ReadOnly Property LineHeight As Integer
            Get
                Return View.Font.Height
            End Get
        End Property

        ''' <summary>
        ''' Brings the text from nStart on to the top of the view and selects nLength characters.
        ''' </summary>
        Friend Sub ShowText(ByVal nStart As Integer, ByVal nLength As Integer)
            View.Select(View.TextLength, 0)
            View.ScrollToCaret()
            View.Select(Math.Min(nStart, View.TextLength), 0)
            View.ScrollToCaret()
            View.Select(Math.Min(nStart, View.TextLength), nLength)
        End Sub
    End Class

    Public Class HtmlDocument
        Private ReadOnly _oBrowser As WebBrowser
        Private ReadOnly _sbHtml As New StringBuilder

        Friend Sub New(ByVal oBrowser As WebBrowser)
            _oBrowser = oBrowser
        End Sub

        ''' <summary>
        ''' Appends to what was written.
        ''' </summary>
        Public Sub Write(ByVal text As String)
            _sbHtml.Append(text)
            _oBrowser.ShowPage()
        End Sub

        Public ReadOnly Property All As HtmlElementCollection
            Get
                Return New HtmlElementCollection(Me)
            End Get
        End Property

        ''' <summary>
        ''' All that was written after the head, wrapped in one BODY element.
        ''' </summary>
        Public ReadOnly Property Body As HtmlElement
            Get
                Dim sInner As String = Regex.Replace(_sbHtml.ToString, "<(head|title)\b.*?</\1\s*>|</?(html|body)\b[^>]*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Return New HtmlElement(_oBrowser, 0, 0, "<BODY>" & sInner & "</BODY>")
            End Get
        End Property

        ''' <summary>
        ''' The page's text, with a line break for each block tag. Each element that has an id gets
        ''' the place and length of its text, the first one of an id counting.
        ''' </summary>
        Friend Function Render(ByVal dicElements As Dictionary(Of String, Integer())) As String
            Dim sbText As New StringBuilder
            Dim colOpen As New List(Of Object())
            Dim sHtml As String = Regex.Replace(_sbHtml.ToString, "<(head|script|title)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            For Each m As Match In Regex.Matches(sHtml, "<(/?)(\w+)([^>]*)>|[^<]+|<")
                If Not m.Groups(2).Success Then
                    sbText.Append(WebUtility.HtmlDecode(m.Value))
                    Continue For
                End If
                Dim sTag As String = m.Groups(2).Value.ToLowerInvariant
                If sTag = "br" OrElse (Array.IndexOf({"p", "div", "tr", "table", "hr"}, sTag) > -1 AndAlso sbText.Length > 0 AndAlso sbText(sbText.Length - 1) <> ControlChars.Lf) Then
                    sbText.Append(vbCrLf)
                End If
                If m.Groups(1).Value = "/" Then
                    Dim oOpen As Object() = colOpen.FindLast(Function(o) CStr(o(0)) = sTag)
                    If oOpen IsNot Nothing Then
                        CType(oOpen(1), Integer())(1) = sbText.Length - CType(oOpen(1), Integer())(0)
                        colOpen.Remove(oOpen)
                    End If
                    Continue For
                End If
                Dim mId As Match = Regex.Match(m.Groups(3).Value, "\bid\s*=\s*""?([^""\s>]+)", RegexOptions.IgnoreCase)
                If mId.Success AndAlso dicElements IsNot Nothing AndAlso Not dicElements.ContainsKey(mId.Groups(1).Value) Then
                    Dim nPlace As Integer() = {sbText.Length, 0}
                    dicElements.Add(mId.Groups(1).Value, nPlace)
                    colOpen.Add({sTag, nPlace})
                End If
            Next
            Return sbText.ToString
        End Function

        Friend Function GetElementById(ByVal sId As String) As HtmlElement
            Dim dicElements As New Dictionary(Of String, Integer())(StringComparer.OrdinalIgnoreCase)
            Render(dicElements)
            If Not dicElements.ContainsKey(sId) Then Return Nothing
            Return New HtmlElement(_oBrowser, dicElements(sId)(0), dicElements(sId)(1), Nothing)
        End Function
    End Class

    Public Class HtmlElementCollection
        Private ReadOnly _oDocument As HtmlDocument

        Friend Sub New(ByVal oDocument As HtmlDocument)
            _oDocument = oDocument
        End Sub

        ''' <summary>
        ''' The element written with that id, or Nothing where there is none.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal elementId As String) As HtmlElement
            Get
                Return _oDocument.GetElementById(elementId)
            End Get
        End Property
    End Class

    Public Class HtmlElement
        Private ReadOnly _oBrowser As WebBrowser
        Private ReadOnly _nStart, _nLength As Integer
        Private ReadOnly _sOuterHtml As String

        Friend Sub New(ByVal oBrowser As WebBrowser, ByVal nStart As Integer, ByVal nLength As Integer, ByVal sOuterHtml As String)
            _oBrowser = oBrowser
            _nStart = nStart
            _nLength = nLength
            _sOuterHtml = sOuterHtml
        End Sub

        Public ReadOnly Property OuterHtml As String
            Get
                Return _sOuterHtml
            End Get
        End Property

        ''' <summary>
        ''' Brings the element's text into view and selects it.
        ''' </summary>
        Public Sub Focus()
            _oBrowser.ShowText(_nStart, _nLength)
        End Sub

        ''' <summary>
        ''' The element's place in the view: its line times the line height.
        ''' </summary>
        Public ReadOnly Property OffsetRectangle As Rectangle
            Get
                Dim nHeight As Integer = _oBrowser.LineHeight
                Return New Rectangle(0, _oBrowser.View.GetLineFromCharIndex(_nStart) * nHeight, _oBrowser.View.Width, nHeight)
            End Get
        End Property

        ''' <summary>
        ''' Scrolls the view so that the line at this height is at its top.
        ''' </summary>
        Public WriteOnly Property ScrollTop As Integer
            Set(ByVal value As Integer)
                Dim nStart As Integer = _oBrowser.View.SelectionStart, nLength As Integer = _oBrowser.View.SelectionLength
                _oBrowser.ShowText(Math.Max(0, _oBrowser.View.GetFirstCharIndexFromLine(Math.Max(0, value \ _oBrowser.LineHeight))), 0)
                _oBrowser.View.Select(nStart, nLength)
            End Set
        End Property
    End Class

End Namespace
