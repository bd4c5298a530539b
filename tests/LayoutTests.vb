Imports KernelManageObject

''' <summary>
''' Checks how sizes, padding, margin, anchors and full width are worked out from the wrapper box1,
''' at 30, 40 and 300 by 100, on a 960 by 700 page.
''' </summary>
Public Class LayoutTests
    Private ReadOnly wrp As New Host.ElementWrapper With {.objectname = "box1", .x = 30, .y = 40, .w = 300, .h = 100}
    Private ReadOnly kernel As New Host.Kernel With {.PageW = 960, .PageH = 700}
    Private ReadOnly element As New CLMManageObject With {.m_privateobjectwrp = wrp}

    <Fact>
    Public Sub SidesAboveZeroReplaceTheSharedValue()
        ' A side above zero replaces the shared value, and zero or below falls back to it.
        ' Padding: left 9, top 0 becomes 4, right -2 becomes 4, bottom 1. Margin: left -1 becomes
        ' 6, top 3, right 0 becomes 6, bottom 8.
        wrp.padding = 4 : wrp.padding_left = 9 : wrp.padding_top = 0 : wrp.padding_right = -2 : wrp.padding_bottom = 1
        wrp.margin = 6 : wrp.margin_left = -1 : wrp.margin_top = 3 : wrp.margin_right = 0 : wrp.margin_bottom = 8
        Dim l, t, r, b As Integer
        element.GetPadding(l, t, r, b)
        Assert.Equal({9, 4, 4, 1}, {l, t, r, b})
        element.GetMargin(l, t, r, b)
        Assert.Equal({6, 3, 6, 8}, {l, t, r, b})
    End Sub

    <Fact>
    Public Sub PaddingCSSInPixelsOrFullWidthPercentages()
        wrp.padding = 40 : wrp.padding_top = 7 : wrp.padding_right = 80 : wrp.margin = 20 : wrp.w = 360
        ' In pixels each side follows that rule, so left and bottom take the shared 40. With full
        ' width on, left and right become percentages of 400, so 40 gives 10% and 80 gives 20%,
        ' while top and bottom stay in pixels.
        Assert.Equal("padding-left:40px;padding-top:7px;padding-right:80px;padding-bottom:40px;", element.GetPaddingCSSString())
        wrp.IsFullWidth = 1
        Assert.Equal("padding-left:10%;padding-top:7px;padding-right:20%;padding-bottom:40px;", element.GetPaddingCSSString())
    End Sub

    <Fact>
    Public Sub AutoHeightIsNotAnchoredAtTopOrBottom()
        Dim move, prop, l, t, r, b As Boolean
        element.GetAnchorFlags(move, prop, l, t, r, b)
        ' An element moves but does not resize proportionally, and is anchored on every side. When
        ' its height is automatic, top and bottom are no longer anchored.
        Assert.Equal({True, False, True, True, True, True}, {move, prop, l, t, r, b})
        wrp.autoheight = True
        element.GetAnchorFlags(move, prop, l, t, r, b)
        Assert.Equal({True, False, True, False, True, False}, {move, prop, l, t, r, b})
    End Sub

    <Fact>
    Public Sub FullWidthOnTakesThePageWidthAndSavesTheSize()
        ' Turning full width on moves x to 0, takes the page width 960, keeps y and h, and saves
        ' the old 300 by 100. It also blocks x and reports the name once; a box that does not
        ' float asks for no floating placement.
        element.SetIsFullWidth(kernel, False, True)
        Assert.Equal({0, 40, 960, 100, 300, 100, 1}, {wrp.x, wrp.y, wrp.w, wrp.h, wrp.prev_w, wrp.prev_h, wrp.IsFullWidth})
        Assert.True(wrp.IsBlockedX)
        Assert.Equal({"box1"}, kernel.ReflectedNames)
        Assert.Equal(0, kernel.FloatingBoxsPlaced)
    End Sub

    <Fact>
    Public Sub FullWidthOffKeepsYAndWButNotOnMobile()
        wrp.IsFullWidth = 1 : wrp.IsBlockedX = True : wrp.floating = 1
        ' Turning it off with the first argument False keeps y at 40 and w at 300, leaves x at 0
        ' and lifts the x block. With True, y and w come out 0 here, where prev_w is 0. A floating
        ' box asks for placement on each call.
        element.SetIsFullWidth(kernel, False, False)
        Assert.Equal({0, 40, 300, 100, 0}, {wrp.x, wrp.y, wrp.w, wrp.h, wrp.IsFullWidth})
        Assert.False(wrp.IsBlockedX)
        element.SetIsFullWidth(kernel, True, False)
        Assert.Equal({0, 0, 0, 100}, {wrp.x, wrp.y, wrp.w, wrp.h})
        Assert.Equal({"box1", "box1"}, kernel.ReflectedNames)
        Assert.Equal(2, kernel.FloatingBoxsPlaced)
    End Sub

    <Fact>
    Public Sub NamePositionAndSize()
        ' SetObjectName stores the name on the wrapper and hands it back; SetElementPosition moves
        ' x and y and leaves the size alone.
        Assert.Equal("title", element.SetObjectName("title"))
        Assert.Equal("title", wrp.objectname)
        element.SetElementPosition(5, 6)
        Dim x, y, w, h As Integer
        element.GetElementSize(x, y, w, h)
        Assert.Equal({5, 6, 300, 100}, {x, y, w, h})
    End Sub
End Class
