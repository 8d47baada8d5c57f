' Builds HTML table rows whose background alternates between a light and a dark colour, with
' header rows in their own colour. The alternation is held per instance, so rows built on the same
' object share one sequence whether they come from the three-column or the single-column method.
' Colours come from modHTML.
Namespace HTML
Public Class clsHTML
    ''' <summary>
    ''' Holds the colour state: True means the last body row was light.
    ''' </summary>
    Private bColored As Boolean

    Public Function GetLineColor(Optional bHeader As Boolean = False) As String
        ' Each body row flips the state before choosing, and a header resets it. A header followed
        ' by three rows gives header, light, dark, light.
        If bHeader = False Then
            bColored = Not bColored

            If bColored Then
                Return modHTML.Color_LineLigth
            Else
                Return modHTML.Color_LineDark
            End If

        Else
            bColored = False
            Return modHTML.Color_LineHeader
        End If
    End Function

    Public Function GetTableLine_Cols3(Desc As String, Value As String, Info As String, Optional bHeader As Boolean = False, Optional ForeRGBColor As String = "000000") As String
        Dim LineColor As String = GetLineColor(bHeader)
        Dim sbLine As New Text.StringBuilder
        Dim sbDesc As New Text.StringBuilder
        Dim sbValue As New Text.StringBuilder
        Dim sbInfo As New Text.StringBuilder


        ' Header cells are wrapped in bold tags. Texts are inserted as given, so they may carry
        ' their own markup.
        If bHeader = True Then
            sbDesc.Append("<b>") : sbDesc.Append(Desc) : sbDesc.Append("</b>")
            sbValue.Append("<b>") : sbValue.Append(Value) : sbValue.Append("</b>")
            sbInfo.Append("<b>") : sbInfo.Append(Info) : sbInfo.Append("</b>")
        Else
            sbDesc.Append(Desc)
            sbValue.Append(Value)
            sbInfo.Append(Info)

        End If

        ' ForeRGBColor is six hex digits without the '#', which is added here. The default
        ' "000000" gives black text.
        sbLine.Append("<tr style=""background-color:") : sbLine.Append(LineColor) : sbLine.Append("; color:#") : sbLine.Append(ForeRGBColor) : sbLine.Append(";"">")
        sbLine.Append("<td width=""120px"">") : sbLine.Append(sbDesc.ToString) : sbLine.Append("&nbsp;&nbsp;</td>")
        sbLine.Append("<td width=""80px"">") : sbLine.Append(sbValue.ToString) : sbLine.Append("</td>")
        sbLine.Append("<td width=""60%"">") : sbLine.Append(sbInfo.ToString) : sbLine.Append("</td>")
        sbLine.Append("</tr>")

        Return sbLine.ToString

    End Function

    Public Function GetTableLine_Colored(Line As String, Optional ForeRGBColor As String = "000000") As String
        Dim LineColor As String = GetLineColor()
        Dim sbLine As New Text.StringBuilder

        ' An empty line gets a non-breaking space so the cell still has content to render.
        If Line = "" Then Line = "&nbsp;"

        sbLine.Append("<tr style=""background-color:") : sbLine.Append(LineColor) : sbLine.Append("; color:#") : sbLine.Append(ForeRGBColor) : sbLine.Append(";"">")
        sbLine.Append("<td>") : sbLine.Append(Line) : sbLine.Append("</td>")
        sbLine.Append("</tr>")

        Return sbLine.ToString

    End Function

End Class
End Namespace
