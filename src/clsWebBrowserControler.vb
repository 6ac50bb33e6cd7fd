''' <summary>
''' Controller for the map's web browser. frmMap keeps a field of it but calls nothing on it.
''' </summary>
Friend Class clsWebBrowserControler
End Class
