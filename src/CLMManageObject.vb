' Base class for page objects: most of its state lives in a late-bound wrapper object,
' m_privateobjectwrp, whose fields (padding, margin, x/y/w/h, flags, object name) back the
' geometry helpers and pass-through properties. Subclasses override the many default overridables,
' which either do nothing or return fixed answers. Init sets the wrapper to Nothing, so the
' wrapper must be assigned again before any member that reads it runs; late-bound access on
' Nothing throws. Text goes to storage through a chunked #begin#/#end# framing that WriteString
' and ReadString must both follow. Property bags arrive as JSON text, are parsed with LitJson and
' written into the wrapper's position, size and link branch.
Imports System.Windows.Forms

Public Class CLMManageObject
    ''' <summary>
    ''' Declared As Object, so every member access on it is resolved at run time, and a missing
    ''' member only fails when that line runs.
    ''' </summary>
    Public m_privateobjectwrp As Object
 
    ''' <summary>
    ''' Shared, so one dictionary serves every instance and subclass for the life of the process;
    ''' ClearTabElems empties it.
    ''' </summary>
    Protected Shared m_tabelems As New Dictionary(Of String, Object)
    ''' <summary>
    ''' ReadOnly, so only the constructor can fill it; entries are lowercase and include the leading
    ''' dot.
    ''' </summary>
    Public ReadOnly validExtensions As String()

    Public Sub New()
        validExtensions = New String() {
            ".gif", ".jpeg", ".jpg", ".png"
        }
    End Sub

    Public Overridable Sub Init(objet As Object)
        ' The argument is ignored; the wrapper is only cleared here.
        m_privateobjectwrp = Nothing
    End Sub

    ''' <summary>
    ''' Writes value either as one bare record or as a #begin# record, then pieces of at most 4096
    ''' characters, then an #end# record. Example: 10000 characters become #begin#, 4096, 4096,
    ''' 1808, #end#.
    ''' </summary>
    Protected Overridable Sub WriteString(ByRef fio As KernFileIO.KernFileIO, value As String)
        Dim chunkSize As Integer = 4096

        ' Only a value of exactly 4096 characters skips the framing; shorter, longer and empty
        ' values are all framed, and an empty value becomes just #begin# followed by #end#.
        If value.Length = chunkSize Then
            fio.WriteString(value)
            Return
        End If

        fio.WriteString("#begin#")
        Dim pos As Integer = 0
        While pos < value.Length
            Dim chunkLength As Integer
            ' Only the last piece can be shorter than chunkSize; it takes whatever remains.
            If pos + chunkSize > value.Length Then
                chunkLength = value.Length - pos
            Else
                chunkLength = chunkSize
            End If
            fio.WriteString(value.Substring(pos, chunkLength))
            ' Advances by a full chunkSize even after the short last piece, which pushes pos past
            ' Length and ends the loop.
            pos += chunkSize
        End While

        fio.WriteString("#end#")
    End Sub

    ''' <summary>
    ''' Reads one record; anything other than the #begin# marker is treated as an unframed value and
    ''' returned unchanged.
    ''' </summary>
    Protected Overridable Function ReadString(ByRef fio As KernFileIO.KernFileIO) As String
        Dim chunk As String = ""
        fio.LoadStringW(chunk)
        If chunk <> "#begin#" Then
            Return chunk
        End If

        Dim rvalue = ""
        fio.LoadStringW(chunk)
        ' Joins the following records in the order they were written until the #end# marker record
        ' is read.
        While chunk <> "#end#"
            rvalue += chunk
            fio.LoadStringW(chunk)
        End While

        Return rvalue
    End Function

    Public Overridable Sub Destroy()

    End Sub

    Public Overridable Function CanCreateObject() As Boolean
        Return True
    End Function

    Public Overridable ReadOnly Property ObjectName As String
        Get
            Return ""
        End Get
    End Property

    Public Overridable Function OnActivated() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Starts every side at the uniform padding, and a side-specific value replaces it only when it
    ''' is above zero. Example: padding 5 with padding_left 12 gives left 12 and 5 for top, right
    ''' and bottom.
    ''' </summary>
    Public Sub GetPadding(ByRef paddingleft As Integer, ByRef paddingtop As Integer, ByRef paddingright As Integer, ByRef paddingbottom As Integer)
        paddingleft = m_privateobjectwrp.padding
        paddingtop = m_privateobjectwrp.padding
        paddingright = m_privateobjectwrp.padding
        paddingbottom = m_privateobjectwrp.padding
        If m_privateobjectwrp.padding_left > 0 Then
            paddingleft = m_privateobjectwrp.padding_left
        End If
        If m_privateobjectwrp.padding_top > 0 Then
            paddingtop = m_privateobjectwrp.padding_top
        End If
        If m_privateobjectwrp.padding_right > 0 Then
            paddingright = m_privateobjectwrp.padding_right
        End If
        If m_privateobjectwrp.padding_bottom > 0 Then
            paddingbottom = m_privateobjectwrp.padding_bottom
        End If
    End Sub

    ''' <summary>
    ''' Same rule as GetPadding: the uniform margin applies, and a positive side-specific margin
    ''' overrides it.
    ''' </summary>
    Public Sub GetMargin(ByRef marginleft As Integer, ByRef margintop As Integer, ByRef marginright As Integer, ByRef marginbottom As Integer)
        marginleft = m_privateobjectwrp.margin
        margintop = m_privateobjectwrp.margin
        marginright = m_privateobjectwrp.margin
        marginbottom = m_privateobjectwrp.margin
        If m_privateobjectwrp.margin_left > 0 Then
            marginleft = m_privateobjectwrp.margin_left
        End If
        If m_privateobjectwrp.margin_top > 0 Then
            margintop = m_privateobjectwrp.margin_top
        End If
        If m_privateobjectwrp.margin_right > 0 Then
            marginright = m_privateobjectwrp.margin_right
        End If
        If m_privateobjectwrp.margin_bottom > 0 Then
            marginbottom = m_privateobjectwrp.margin_bottom
        End If
    End Sub

    ''' <summary>
    ''' Top and bottom are always given in pixels; left and right become percentages of the full
    ''' outer width when the object is full width. The result orders left, top, right, bottom.
    ''' </summary>
    Public Function GetPaddingCSSString() As String
        Dim pleft, ptop, pright, pbottom As Integer

        Call GetPadding(pleft, ptop, pright, pbottom)

        Dim rstrpaddingleft As String
        Dim rstrpaddingtop As String
        Dim rstrpaddingright As String
        Dim rstrpaddingbottom As String

        rstrpaddingtop = "padding-top:" & ptop & "px;"
        rstrpaddingbottom = "padding-bottom:" & pbottom & "px;"

        ' IsFullWidth is kept as a number; SetIsFullWidth stores 1 for on and 0 for off.
        If m_privateobjectwrp.IsFullWidth <> 0 Then
            Dim mleft, mright, mtop, mbottom As Integer

            Call GetMargin(mleft, mtop, mright, mbottom)

            ' Divisor is the content width plus both horizontal margins. Example: w 800 with
            ' margins 50 and 50 gives 900, so a left padding of 20 yields 2000 / 900 = 2.22, which
            ' CInt rounds to 2%.
            Dim width = m_privateobjectwrp.w + mleft + mright

            rstrpaddingleft = "padding-left:" & CInt(pleft * 100 / width) & "%;"
            rstrpaddingright = "padding-right:" & CInt(pright * 100 / width) & "%;"
        Else
            rstrpaddingleft = "padding-left:" & pleft & "px;"
            rstrpaddingright = "padding-right:" & pright & "px;"
        End If

        Return rstrpaddingleft & rstrpaddingtop & rstrpaddingright & rstrpaddingbottom
    End Function

    Public Enum FLOAT
        NONE
        LEFT
        RIGHT
        INHERIT
    End Enum

    Public Overridable Function WindowsMessage(msg As Integer, wparam As Integer, lparam As Integer, ByRef retval As Integer) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The base class stores nothing and reports success; subclasses with their own data override
    ''' Load and Save.
    ''' </summary>
    Public Overridable Function Load(fio As KernFileIO.KernFileIO) As Boolean
        Return True
    End Function

    Public Overridable Function Save(fio As KernFileIO.KernFileIO) As Boolean
        Return True
    End Function

    Public Overridable Sub PreSave()

    End Sub

    Public Overridable Function Modify() As Boolean
        Return True
    End Function

    Public Overridable Sub Draw(graf As System.Drawing.Graphics, xi As Integer, yi As Integer, wi As Integer, hi As Integer)

    End Sub

    Public Overridable Sub DrawThumbnail(graf As System.Drawing.Graphics, wi As Integer, hi As Integer)

    End Sub

    ''' <summary>
    ''' Writes the object rule, then the frame rule only when one is given.
    ''' </summary>
    Public Overridable Function ExportCSSObject(fio As KernFileIO.KernFileIO, strCSSObj As String, strCSSFrame As String, userid As String, zindex As Integer, visible As Boolean, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
        fio.WriteString(strCSSObj)
        If strCSSFrame.Length > 0 Then
            fio.WriteString(strCSSFrame)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always emits a div whose id is userid; when a frame start is given, the start and end frame
    ''' strings go inside it on indented lines split by CR LF.
    ''' </summary>
    Public Overridable Function ExportHTMLLayoutObjectPre(fio As KernFileIO.KernFileIO, strFrameStart As String, strFrameEnd As String, alt As String, userid As String, ByRef tab As Integer) As Boolean
        If strFrameStart.Length > 0 Then
            fio.WriteString("<div id='" & userid & "'>")
            fio.WriteString("  " & strFrameStart & vbCr & vbLf & "  " & strFrameEnd)
            fio.WriteString("</div>")
        Else
            fio.WriteString("<div id='" & userid & "'></div>")
        End If
        Return True
    End Function

    Public Overridable Function ExportHTMLLayoutObjectNext(fio As KernFileIO.KernFileIO, strFrameEnd As String, ByRef tab As Integer) As Boolean
        Return True
    End Function

    Public Overridable Function ExportToDHTML(fio As KernFileIO.KernFileIO, userid As String, strBaseParam As String) As Boolean
        Return True
    End Function


    Public Overridable Function ExportDHTMLOtherScriptPre(fio As KernFileIO.KernFileIO, zindex As Integer, fiojs As KernFileIO.KernFileIO) As Boolean
        Return True
    End Function

    Public Overridable Function ExportDHTMLOtherScriptNext(fio As KernFileIO.KernFileIO, zindex As Integer, fiojs As KernFileIO.KernFileIO) As Boolean
        Return True
    End Function

    Public Overridable Function SetPageMarkerTag() As String
        Return "CLMManageTarget {"
    End Function

    Public Overridable Function GetPresetName() As String
        Return "CLMManageObject"
    End Function

    Public Overridable Sub ReGenerate()

    End Sub

    Public Overridable Function GetPropertyClass() As Object
        Return Nothing
    End Function

    Public Overridable Function GetInfo() As String
        Return ""
    End Function

    Public Overridable Sub CopyFrom(obj As CLMManageObject)

    End Sub

    Public Overridable Sub GetDefaultWH(ByRef w As Integer, ByRef h As Integer)
        w = 200 : h = 200
    End Sub

    Public Overridable Function WantLink() As Integer
        ' 0 should not
        ' 1 might
        ' 2 always
        Return 1
    End Function

    Public Overridable Function WantDefaultMouseEvents() As Boolean
        Return True
    End Function

    Public Overridable Function WantDefaultVisualActions() As Boolean
        Return True
    End Function

    Public Overridable Function WantAdvancedVisualActions() As Boolean
        Return False
    End Function

    Public Overridable Function WantDefaultControlBarActions() As Boolean
        Return False
    End Function

    Public Overridable Sub Selected()

    End Sub

    Public Overridable Sub UnSelected()

    End Sub
    Public Overridable Sub OnParentChanged()

    End Sub

    Public Overridable Sub SizeChange(ByRef xi As Integer, ByRef yi As Integer, ByRef wi As Integer, ByRef hi As Integer)

    End Sub

    ''' <summary>
    ''' By default the object moves and is anchored on all four sides; an autoheight object loses
    ''' its top and bottom anchors.
    ''' </summary>
    Public Overridable Sub GetAnchorFlags(ByRef bMove As Boolean, ByRef bForceProportional As Boolean, ByRef bLeft As Boolean, ByRef bTop As Boolean, ByRef bRight As Boolean, ByRef bBottom As Boolean)
        bMove = True
        bForceProportional = False
        bLeft = True
        bTop = True
        bRight = True
        bBottom = True
        If m_privateobjectwrp.autoheight = True Then
            bTop = False
            bBottom = False
        End If
    End Sub

    Public Overridable Function GetBlogName() As String
        Return ""
    End Function

    ''' <summary>
    ''' Looks for an open form named FormApp and searches its active MDI child, including nested
    ''' controls, for panelPlay. Returns Nothing when there is no active child or when the name does
    ''' not match exactly one control. Only the first FormApp found is checked, because every path
    ''' inside it returns.
    ''' </summary>
    Public Function FindPanelPlay() As Panel
        For Each frm As Form In Application.OpenForms
            If frm.Name = "FormApp" Then
                If frm.ActiveMdiChild Is Nothing Then
                    Return Nothing
                End If
                frm = frm.ActiveMdiChild

                Dim l = frm.Controls.Find("panelPlay", True)
                If l.Length <> 1 Then
                    Return Nothing
                End If
                ' CType throws if the control named panelPlay is not a Panel.
                Return CType(l(0), Panel)
            End If
        Next

        Return Nothing
    End Function

    Public Overridable Sub ShowTabElement(tab As TabPage)

    End Sub

    Public Overridable Sub SetTabOptions(tab As Object)

    End Sub

    Public Overridable Sub SetTabActions(tab As Object)

    End Sub

    Public Overridable Sub SetTabRollOver(tab As Object)

    End Sub

    Public Overridable Function GetTabLink(tab As Object) As Object
        Return Nothing
    End Function

    Public Overridable Sub SetTabPosition(tab As Object)

    End Sub

    Public Overridable Function SupportFileDropped(filename As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' This and the following flag properties read and write the wrapper field of the same name
    ''' with no conversion.
    ''' </summary>
    Public Overridable Property IsRoot As Boolean
        Get
            Return m_privateobjectwrp.IsRoot
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.IsRoot = value
        End Set
    End Property

    Public Overridable Property IsVirtual As Boolean
        Get
            Return m_privateobjectwrp.IsVirtual
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.IsVirtual = value
        End Set
    End Property

    Public Overridable Property SupportsFrame As Boolean
        Get
            Return m_privateobjectwrp.SupportsFrame
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.SupportsFrame = value
        End Set
    End Property

    Public Overridable Property SupportsApparition As Boolean
        Get
            Return m_privateobjectwrp.SupportsApparition
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.SupportsApparition = value
        End Set
    End Property

    Public Overridable Property SupportsAlternate As Boolean
        Get
            Return m_privateobjectwrp.SupportsAlternate
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.SupportsAlternate = value
        End Set
    End Property

    Public Overridable Property IsBlockedX As Boolean
        Get
            Return m_privateobjectwrp.IsBlockedX
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.IsBlockedX = value
        End Set
    End Property

    Public Overridable Property IsBlockedY As Boolean
        Get
            Return m_privateobjectwrp.IsBlockedY
        End Get
        Set(value As Boolean)
            m_privateobjectwrp.IsBlockedY = value
        End Set
    End Property
    Public Overridable Sub DoubleClick(mx As Integer, my As Integer)

    End Sub
    ''' <summary>
    ''' Switches full-width mode on the wrapper and then tells the kernel about the size change.
    ''' </summary>
    Public Sub SetIsFullWidth(ByRef kernel As Object, isMobile As Boolean, value As Boolean)
        Dim x, y, w, h As Integer
        If value = True Then
            x = 0
            y = m_privateobjectwrp.y
            ' The kernel's width becomes the object's width; the height it returns is replaced on
            ' the next line, so the object keeps its own height.
            kernel.GetWH(w, h)

            h = m_privateobjectwrp.h

            ' The previous size is saved only when turning full width on, and before w is
            ' overwritten below.
            m_privateobjectwrp.prev_h = m_privateobjectwrp.h
            m_privateobjectwrp.prev_w = m_privateobjectwrp.w
        ElseIf isMobile = False Then
            w = m_privateobjectwrp.w
            y = m_privateobjectwrp.y
        End If

        ' CInt(True) is -1, so negating it stores 1 for True and 0 for False, matching the nonzero
        ' test in GetPaddingCSSString.
        m_privateobjectwrp.IsFullWidth = -CInt(value)
        m_privateobjectwrp.x = x
        m_privateobjectwrp.y = y
        m_privateobjectwrp.w = w
        m_privateobjectwrp.IsBlockedX = value
        ' Runs after every wrapper field is updated, so the kernel sees the final x, y and w;
        ' floating boxes are placed again only when the object floats.
        kernel.ReflectSizeChange(m_privateobjectwrp.objectname)

        If m_privateobjectwrp.floating <> 0 Then
            kernel.PlaceFloatingBoxs()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds a CSS rule from the text between the first { and the first }, merging mapCSS into
    ''' it. Example: "x{color:red;top:1px;}" with map color=blue, left=2px becomes
    ''' "#name{color:blue;top:1px;left:2px;}".
    ''' </summary>
    Public Function updateStrCSSObj(strCSSObj As String, mapCSS As Dictionary(Of String, String), Optional objectName As String = Nothing) As String
        Dim start = strCSSObj.IndexOf("{")
        Dim finish = strCSSObj.IndexOf("}")
        ' Throws if the input has no braces or if } comes before {.
        strCSSObj = strCSSObj.Substring(start + 1, finish - start - 1)
        Dim lstProperties = strCSSObj.Split(";")
        ' For strings, = Nothing is also true for "", so an empty objectName falls back to # plus
        ' the wrapper's ObjectName.
        If objectName = Nothing Then
            strCSSObj = "#" + m_privateobjectwrp.ObjectName + "{"
        Else
            strCSSObj = objectName + "{"
        End If

        Dim cssName As String
        Dim cssValue As String

        ' Stops one short of the last split piece, which is the text after the final semicolon;
        ' each declaration must end with ";" or it is dropped.
        For i = 0 To lstProperties.Length - 2
            ' Splits only at the first colon, so a value that contains colons, such as a URL,
            ' stays whole; a piece with no colon makes tmp(1) throw. Names are compared exactly,
            ' including spaces.
            Dim tmp = lstProperties(i).Split({":"c}, 2)
            cssName = tmp(0)
            cssValue = tmp(1)

            If (mapCSS.ContainsKey(cssName)) Then
                cssValue = mapCSS(cssName)
                ' Matched keys are removed from the caller's dictionary, so the loop below appends
                ' only the properties that were not already in the rule.
                mapCSS.Remove(cssName)
            End If
            ' A value of Nothing or "" removes the property from the output, so a map entry set to
            ' Nothing deletes an existing declaration.
            If cssValue <> Nothing Then
                strCSSObj = strCSSObj + (cssName + ":" + cssValue + ";")
            End If
        Next

        Dim item As KeyValuePair(Of String, String)
        For Each item In mapCSS
            If item.Value <> Nothing Then
                strCSSObj = strCSSObj + (item.Key + ":" + item.Value + ";")
            End If
        Next

        strCSSObj += ("}")
        Return strCSSObj
    End Function


    ''' <summary>
    ''' Uses the same parsing as updateStrCSSObj and returns the value of the first declaration
    ''' whose name matches exactly, or Nothing. Example: "#a{top:5px;left:3px;}" with "left" gives
    ''' "3px".
    ''' </summary>
    Public Function getCSSValFromStrCSSObj(strCSSObj As String, cssOption As String) As String
        Dim result As String = Nothing
        Dim start = strCSSObj.IndexOf("{")
        Dim finish = strCSSObj.IndexOf("}")
        strCSSObj = strCSSObj.Substring(start + 1, finish - start - 1)
        Dim lstProperties = strCSSObj.Split(";")
    
        Dim cssName As String
        Dim cssValue As String

        For i = 0 To lstProperties.Length - 2
            Dim tmp = lstProperties(i).Split({":"c}, 2)
            cssName = tmp(0)
            cssValue = tmp(1)
            If (Not cssOption = cssName) Then
                Continue For
            Else
                result = cssValue
                Exit For
            End If
        Next


        Return result
    End Function

    Public Overridable Function IsUsingWebBrowser() As Boolean
        Return False
    End Function

    Public Overridable Function GetLinkToWebPage() As String
        Return ""
    End Function

    Public Overridable Sub ViewScrollNotify(x As Integer, y As Integer)

    End Sub

    ' kernel
    Public Shared Sub ClearTabElems()
        m_tabelems.Clear()
    End Sub


    Public Function SetObjectName(name As String) As String
        m_privateobjectwrp.objectname = name
        Return name
    End Function

    Public Sub GetElementSize(ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, ByRef h As Integer)
        m_privateobjectwrp.GetElementSize(x, y, w, h)
    End Sub

    ''' <summary>
    ''' Reads the current size first so that only x and y change while w and h are written back as
    ''' they were.
    ''' </summary>
    Public Sub SetElementPosition(x As Integer, y As Integer, Optional redraw As Boolean = False)
        Dim curx, cury, curw, curh As Integer
        m_privateobjectwrp.GetElementSize(curx, cury, curw, curh)
        m_privateobjectwrp.SetXYWH(x, y, curw, curh, redraw)
    End Sub

    ' properties comunication
    Public Overridable Function GetPropertyValue(name As String) As String
        Return ""
    End Function

    Public Overridable Sub SetPropertyValue(name As String, value As String)

    End Sub

    ''' <summary>
    ''' Reads one record as JSON text and applies it; any failure in reading, parsing or applying is
    ''' swallowed, so bad input leaves the object unchanged or only partly updated.
    ''' </summary>
    Public Overridable Sub LoadPropertyBag(ByRef fio As KernFileIO.KernFileIO)
        Dim jsonString As String = ""

        Try
            fio.LoadStringW(jsonString)
            Dim jsonDataContent As LitJson.JsonData = LitJson.JsonMapper.ToObject(jsonString)

            Me.ApplyPropertyBagToObject(jsonDataContent)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' X, Y, W and H are required; if reading any of them throws, the catch ends the method before
    ''' any wrapper field is written.
    ''' </summary>
    Protected Overridable Sub ApplyPropertyBagToObject(ByRef jsonDataContent As LitJson.JsonData)
        Try
            ' The text is converted implicitly to Integer, so "120" becomes 120 and non-numeric
            ' text throws.
            Dim x As Integer = jsonDataContent("X").ToString
            Dim y As Integer = jsonDataContent("Y").ToString
            Dim w As Integer = jsonDataContent("W").ToString
            Dim h As Integer = jsonDataContent("H").ToString

            Dim cssURL As String = Nothing
            If jsonDataContent.ContainsKey("URL") Then
                cssURL = jsonDataContent("URL").ToString
            End If

            Dim openNewPage As Boolean = False
            If jsonDataContent.ContainsKey("OpenNewPage") Then
                ' CBool accepts text such as "True" or "False"; other text throws and ends the
                ' method.
                openNewPage = CBool(jsonDataContent("OpenNewPage").ToString)
            End If

            Dim pleft, ptop, pright, pbottom As Integer
            ' The bag's W and H are content size, and the stored box adds padding. Example: W 100
            ' with left and right padding 10 gives w 120.
            GetPadding(pleft, ptop, pright, pbottom)

            m_privateobjectwrp.x = x
            m_privateobjectwrp.y = y
            m_privateobjectwrp.w = w + pleft + pright
            m_privateobjectwrp.h = h + ptop + pbottom

            Dim linkBranch As Object = Nothing

            ' Branch 0 holds the link; without it, neither the URL nor the window name is applied.
            m_privateobjectwrp.GetBranch(0, linkBranch)
            If linkBranch IsNot Nothing Then
                If Not cssURL Is "" AndAlso Not cssURL Is Nothing Then
                    Dim kernel As Object = Nothing
                    m_privateobjectwrp.getKernel(kernel)
                    ' A given URL is turned into an absolute path by the kernel before it is
                    ' stored as the link target.
                    linkBranch.LinkTo = kernel.FileToAbsolutePath(cssURL)
                End If

                ' Set whenever the link branch exists, even when no URL came in: "_blank" when
                ' OpenNewPage is true, otherwise "_self".
                linkBranch.BrowserWindowName = If(openNewPage, "_blank", "_self")
            End If
        Catch
        End Try
    End Sub
End Class
