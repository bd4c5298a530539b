Imports KernelManageObject

''' <summary>
''' Checks the CSS text helpers of CLMManageObject on an element whose wrapper is named "name", the
''' name that becomes the selector when no other is given.
''' </summary>
Public Class CssTests
    Private ReadOnly element As New CLMManageObject With {.m_privateobjectwrp = New Host.ElementWrapper With {.objectname = "name"}}

    <Fact>
    Public Sub CSSExportWritesTheFrameOnlyWhenNotEmpty()
        ' ExportCSSObject writes the object rule and the frame rule as separate strings, and
        ' leaves the frame out when it is empty.
        Assert.Equal({"#a{top:1px;}", "#a_frame{}"}, Exported(Sub(fio) element.ExportCSSObject(fio, "#a{top:1px;}", "#a_frame{}", "a", 1, True, 0, 0, 10, 10)))
        Assert.Equal({"#a{top:1px;}"}, Exported(Sub(fio) element.ExportCSSObject(fio, "#a{top:1px;}", "", "a", 1, True, 0, 0, 10, 10)))
    End Sub

    <Fact>
    Public Sub HTMLLayoutWrapsTheFrameInADivWithTheUserId()
        ' With a frame start, the frame goes inside a div whose id is the fifth argument, indented
        ' two spaces and joined by a line break; with an empty start, only an empty div is
        ' written.
        Assert.Equal({"<div id='e7'>", "  <table>" & vbCrLf & "  </table>", "</div>"}, Exported(Sub(fio) element.ExportHTMLLayoutObjectPre(fio, "<table>", "</table>", "", "e7", 0)))
        Assert.Equal({"<div id='e7'></div>"}, Exported(Sub(fio) element.ExportHTMLLayoutObjectPre(fio, "", "</table>", "", "e7", 0)))
    End Sub

    <Fact>
    Public Sub UpdateReplacesDropsAndAppendsDeclarations()
        Dim map As New Dictionary(Of String, String) From {{"top", ""}, {"left", "3px"}}
        ' Top has an empty value, so it is dropped; left is appended because the rule lacks it;
        ' the selector becomes #name. The caller's map also loses its empty entry.
        Assert.Equal("#name{color:red;left:3px;}", element.updateStrCSSObj("x{color:red;top:5px;}", map))
        Assert.Equal({"left"}, map.Keys)
        map = New Dictionary(Of String, String) From {{"color", "blue"}, {"width", Nothing}}
        ' A Nothing value neither sets nor appends a declaration, a given selector wins, and only
        ' the first brace block survives.
        Assert.Equal(".own{color:blue;top:5px;}", element.updateStrCSSObj("x{color:red;top:5px;} y{z:1;}", map, ".own"))
        ' An empty selector falls back to #name, a value keeps any colon after the first one, and
        ' a piece without a colon is dropped.
        Assert.Equal("#name{b:url(http://a);}", element.updateStrCSSObj("x{b:url(http://a);tail}", New Dictionary(Of String, String), ""))
    End Sub

    <Fact>
    Public Sub ReadsTheFirstExactlyMatchingValue()
        Dim css = "#a{ top:9px;top:5px;top:6px;b:url(http://a);}"
        ' Names match exactly as written. The space after the brace belongs to the first name, so
        ' "top" finds 5px, the first exact match, and not 9px or 6px; an absent name gives
        ' Nothing.
        Assert.Equal("5px", element.getCSSValFromStrCSSObj(css, "top"))
        Assert.Equal("9px", element.getCSSValFromStrCSSObj(css, " top"))
        Assert.Equal("url(http://a)", element.getCSSValFromStrCSSObj(css, "b"))
        Assert.Null(element.getCSSValFromStrCSSObj(css, "right"))
    End Sub
End Class
