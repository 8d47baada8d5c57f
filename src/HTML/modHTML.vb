' Shared colour values, which callers can change at run time, plus builders for a report title and
' the opening table tag.
Namespace HTML
Public Module modHTML

    Public Color_LineHeader As String = "#BBBBBB"
    Public Color_LineLigth As String = "#FFFFFF"
    Public Color_LineDark As String = "#EEEEEE"
    Public Color_ColLigth As String = "#F8F8FF"
    Public Color_ColDark As String = "#EEEEFE"

    Public Function GetHeader(Title As String) As List(Of String)
        Dim html As New List(Of String)
        ' The title is followed by the current date as text and a horizontal rule.
        html.Add("<big><b>" & Title & " - " & Today & "</b></big><br>")
        html.Add("<hr>")
        Return html
    End Function


    Public Function GetTableHeader(Optional Width As Integer = 840) As String
        ' A width of 0 leaves the width attribute out.
        If Width <> 0 Then
            Return "<table border=""0"" cellpadding=""0"" cellspacing=""0"" width=""" & Width & """>"
        Else
            Return "<table border=""0"" cellpadding=""0"" cellspacing=""0"">"
        End If
    End Function



End Module
End Namespace
