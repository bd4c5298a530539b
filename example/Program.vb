Imports KernelManageObject

' Does the host's part and no more: opens its main window with a page holding the play panel,
' hands an element its wrapper, kernel and link branch, loads a property bag from a file,
' switches full width on, and prints what the element gives back.
Module Program
    Sub Main()
        Dim app As New Form With {.Name = "FormApp", .IsMdiContainer = True}
        app.Show()
        Dim page As New Form With {.MdiParent = app}
        page.Controls.Add(New Panel With {.Name = "panelPlay"})
        page.Show()

        Dim kernel As New Host.Kernel With {.PageW = 960, .PageH = 600, .SiteFolder = Environment.CurrentDirectory}
        Dim link As New Host.LinkBranch
        Dim wrp As New Host.ElementWrapper With {.Kernel = kernel, .objectname = "banner", .padding = 10, .margin = 20}
        wrp.Branches.Add(link)
        Dim element As New CLMManageObject
        element.m_privateobjectwrp = wrp

        Dim bag = Path.Combine(Path.GetTempPath(), "banner.bag")
        Dim fio As New KernFileIO.KernFileIO
        fio.OpenWrite(bag)
        fio.WriteString("{""X"":40,""Y"":30,""W"":300,""H"":80,""URL"":""news.html"",""OpenNewPage"":true}")
        fio.Close()
        fio.OpenRead(bag)
        element.LoadPropertyBag(fio)
        fio.Close()
        Console.WriteLine("loaded: x {0} y {1} w {2} h {3}; {4}", wrp.x, wrp.y, wrp.w, wrp.h, element.GetPaddingCSSString())

        element.SetIsFullWidth(kernel, False, True)
        Console.WriteLine("full width: x {0} y {1} w {2} h {3}; {4}", wrp.x, wrp.y, wrp.w, wrp.h, element.GetPaddingCSSString())
        Console.WriteLine("link: {0} target {1}", link.LinkTo, link.BrowserWindowName)
        Console.WriteLine("panelPlay found: {0}", element.FindPanelPlay() IsNot Nothing)
        app.Close()
    End Sub
End Module
