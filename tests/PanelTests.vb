Imports KernelManageObject

''' <summary>
''' FindPanelPlay takes no arguments, so these tests open real MDI windows and close them in
''' Finally, so that a leftover FormApp is not found by a later test.
''' </summary>
Public Class PanelTests
    ' Opens an MDI window, the host's main one by default, with an active child holding the controls.
    Private Function OpenApp(name As String, ParamArray controls As Control()) As Form
        Dim app As New Form With {.Name = name, .IsMdiContainer = True}
        app.Show()
        Dim child As New Form With {.MdiParent = app}
        child.Controls.AddRange(controls)
        child.Show()
        Return app
    End Function

    <Fact>
    Public Sub FindsTheNestedPlayPanelOfTheActiveChild()
        Dim play As New Panel With {.Name = "panelPlay"}
        Dim box As New GroupBox With {.Name = "box"}
        box.Controls.Add(play)
        Dim app = OpenApp("FormApp", box)
        Try
            ' The panel is found inside a group box on the active child of FormApp.
            Assert.Same(play, New CLMManageObject().FindPanelPlay())
        Finally
            app.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GivesNothingWithoutActiveChildOrSinglePanelOfFormApp()
        Dim bare As New Form With {.Name = "FormApp", .IsMdiContainer = True}
        bare.Show()
        ' A FormApp with no child gives Nothing.
        Assert.Null(New CLMManageObject().FindPanelPlay())
        bare.Close()

        Dim other = OpenApp("FormOther", New Panel With {.Name = "panelPlay"})
        Dim app = OpenApp("FormApp", New Panel With {.Name = "panelPlay"}, New Panel With {.Name = "panelPlay"})
        Try
            ' A play panel on another window is not searched. Two play panels in FormApp's child
            ' give Nothing rather than either one.
            Assert.Null(New CLMManageObject().FindPanelPlay())
        Finally
            app.Close()
            other.Close()
        End Try
    End Sub
End Class
