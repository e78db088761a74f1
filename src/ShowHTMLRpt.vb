''' <summary>
''' Viewer for a report built as HTML: the caller sets WebBrowser1.DocumentText and shows it.
''' </summary>
Public Class ShowHTMLRpt

End Class
