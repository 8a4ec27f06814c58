''' <summary>
''' The report dialog: the caller puts the report's HTML into WebBrowser1 and shows it.
''' </summary>
Public Class ShowHTMLRpt

End Class
