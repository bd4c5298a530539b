Imports KernelManageObject

''' <summary>
''' Checks property bag loading, the tab list, the flag properties and the base defaults. xUnit
''' builds a fresh instance for each test, so these fields start over each time.
''' </summary>
Public Class ElementTests
    Private ReadOnly link As New Host.LinkBranch With {.LinkTo = "old.html"}
    Private ReadOnly kernel As New Host.Kernel With {.SiteFolder = IO.Path.GetTempPath()}
    ''' <summary>
    ''' Padding 10 and a known size of 1, 2, 3, 4 let a test see whether a load changed the size and
    ''' how padding enters it.
    ''' </summary>
    Private ReadOnly wrp As New Host.ElementWrapper With {.Kernel = kernel, .padding = 10, .x = 1, .y = 2, .w = 3, .h = 4}
    Private ReadOnly element As New CLMManageObject With {.m_privateobjectwrp = wrp}

    ' Loads a property bag followed by another string, which must still be the next one read.
    Private Sub LoadBag(json As String)
        ' A second string follows the bag, so the check below proves that LoadPropertyBag reads
        ' exactly one string, even when the bag is bad.
        Dim fio = Written(Sub(f)
                              f.WriteString(json)
                              f.WriteString("next")
                          End Sub)
        element.LoadPropertyBag(fio)
        Dim rest As String = ""
        fio.LoadStringW(rest)
        fio.Close()
        Assert.Equal("next", rest)
    End Sub

    <Fact>
    Public Sub PropertyBagPlacesTheElementAndItsLink()
        wrp.Branches.Add(link)
        LoadBag("{""X"":5,""Y"":6,""W"":100,""H"":50,""URL"":""page.html"",""OpenNewPage"":true}")
        ' W and H grow by the padding of 10 on each side, so 100 gives 120 and 50 gives 70, while
        ' X and Y go in unchanged.
        Assert.Equal({5, 6, 120, 70}, {wrp.x, wrp.y, wrp.w, wrp.h})
        ' The URL is made absolute against the kernel's site folder, and OpenNewPage true names
        ' the _blank window.
        Assert.Equal(IO.Path.Combine(kernel.SiteFolder, "page.html"), link.LinkTo)
        Assert.Equal("_blank", link.BrowserWindowName)
    End Sub

    <Fact>
    Public Sub PropertyBagWithoutURLKeepsTheLinkAndOpensInPlace()
        wrp.Branches.Add(link)
        ' An empty URL leaves the old link in place, while OpenNewPage false still sets _self.
        LoadBag("{""X"":5,""Y"":6,""W"":100,""H"":50,""URL"":"""",""OpenNewPage"":false}")
        Assert.Equal("old.html", link.LinkTo)
        Assert.Equal("_self", link.BrowserWindowName)
    End Sub

    <Fact>
    Public Sub BadPropertyBagIsSwallowedAndLoadingGoesOn()
        ' Malformed JSON, and a bag without W and H, leave the size at 1, 2, 3, 4; not even X and
        ' Y move. A bag without OpenNewPage, on a wrapper with no link branch, still sets the
        ' size.
        LoadBag("{not json")
        LoadBag("{""X"":5,""Y"":6}")
        Assert.Equal({1, 2, 3, 4}, {wrp.x, wrp.y, wrp.w, wrp.h})
        LoadBag("{""X"":5,""Y"":6,""W"":100,""H"":50,""URL"":""a.html""}")
        Assert.Equal({5, 6, 120, 70}, {wrp.x, wrp.y, wrp.w, wrp.h})
    End Sub

    Private Class TabElement
        Inherits CLMManageObject
        ''' <summary>
        ''' Writes straight into the protected m_tabelems, so the shared ClearTabElems can be
        ''' checked on two instances.
        ''' </summary>
        Public Sub AddTab(name As String)
            m_tabelems(name) = Me
        End Sub
        Public ReadOnly Property TabCount As Integer
            Get
                Return m_tabelems.Count
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ClearTabElemsEmptiesTheTabsOfEveryInstance()
        Dim first As New TabElement, second As New TabElement
        first.AddTab("a")
        second.AddTab("b")
        ' After one shared call, both instances report an empty tab list.
        CLMManageObject.ClearTabElems()
        Assert.Equal({0, 0}, {first.TabCount, second.TabCount})
    End Sub

    <Fact>
    Public Sub FlagsAreReadFromAndWrittenToTheWrapper()
        ' Each flag property reads and writes the wrapper's field, so a change on either side
        ' shows on the other.
        element.IsRoot = True : element.IsVirtual = True : element.SupportsFrame = True : element.SupportsApparition = True
        element.SupportsAlternate = True : element.IsBlockedX = True : element.IsBlockedY = True
        Assert.Equal({True, True, True, True, True, True, True}, {wrp.IsRoot, wrp.IsVirtual, wrp.SupportsFrame, wrp.SupportsApparition, wrp.SupportsAlternate, wrp.IsBlockedX, wrp.IsBlockedY})
        wrp.IsRoot = False : wrp.IsVirtual = False : wrp.SupportsFrame = False : wrp.SupportsApparition = False
        wrp.SupportsAlternate = False : wrp.IsBlockedX = False : wrp.IsBlockedY = False
        Assert.Equal({False, False, False, False, False, False, False}, {element.IsRoot, element.IsVirtual, element.SupportsFrame, element.SupportsApparition, element.SupportsAlternate, element.IsBlockedX, element.IsBlockedY})
    End Sub

    <Fact>
    Public Sub AnElementThatOverridesNothingAnswersAsTheBaseClass()
        Dim w, h As Integer
        ' An element without overrides answers 200 by 200, link kind 1, its class name, an opening
        ' CLMManageTarget tag and four image extensions. Init stores its argument as the wrapper,
        ' here Nothing.
        element.GetDefaultWH(w, h)
        Assert.Equal({200, 200, 1}, {w, h, element.WantLink()})
        Assert.Equal({"CLMManageObject", "CLMManageTarget {"}, {element.GetPresetName(), element.SetPageMarkerTag()})
        Assert.Equal({".gif", ".jpeg", ".jpg", ".png"}, element.validExtensions)
        element.Init(Nothing)
        Assert.Null(element.m_privateobjectwrp)
    End Sub
End Class
