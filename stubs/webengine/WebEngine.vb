' STAND-IN, not part of talviLor: the browser engine behind Mono's WebBrowser control (the web map
' of frmMap), a renderer that is not rebuilt here. With MONO_BROWSER_ENGINE=webkit Mono.WebBrowser's
' Manager loads the assembly mono-webkit beside the program and creates its Mono.WebKit.WebBrowser,
' which is this Engine declared as the IWebBrowser. Visual Basic cannot declare the one event of
' that interface whose delegate returns a value (CreateNewWindow), so this program's Sub Main,
' which the build runs, writes mono-webkit.dll with that type (module MonoWebKit below).
' The engine keeps the page it is given (Render, Navigation.Go, the document's OuterHTML, which the
' control's DocumentText sets) and reports each load, reloads too, as finished at once: LoadStarted,
' LoadCommited and LoadFinished, from which the control raises Navigating, Navigated and
' DocumentCompleted and leaves IsBusy False and ReadyState Complete. It draws nothing, fetches
' nothing and runs no script; members no caller needs do nothing or return Nothing.
Imports System.Reflection
Imports System.Reflection.Emit
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

''' <summary>
''' Writes mono-webkit.dll into the folder given: its type Mono.WebKit.WebBrowser is an Engine that
''' implements IWebBrowser, each member calling Engine's of that name and signature; the add and
''' remove of CreateNewWindow, which Engine lacks, do nothing (nothing opens new windows).
''' </summary>
Public Module MonoWebKit
    Public Sub Main(args() As String)
        Dim asm = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("mono-webkit"), AssemblyBuilderAccess.Save, args(0))
        Dim type = asm.DefineDynamicModule("mono-webkit", "mono-webkit.dll").DefineType("Mono.WebKit.WebBrowser",
            TypeAttributes.Public, GetType(Engine), {GetType(IWebBrowser)})
        type.DefineDefaultConstructor(MethodAttributes.Public)
        For Each member In GetType(IWebBrowser).GetMethods()
            Dim types = member.GetParameters().Select(Function(p) p.ParameterType).ToArray()
            Dim method = type.DefineMethod("IWebBrowser." & member.Name, MethodAttributes.Private Or MethodAttributes.Virtual Or
                MethodAttributes.Final Or MethodAttributes.NewSlot Or MethodAttributes.HideBySig, member.ReturnType, types)
            Dim target = GetType(Engine).GetMethod(member.Name, types)
            Dim il = method.GetILGenerator()
            If target IsNot Nothing Then
                For i = 0 To types.Length
                    il.Emit(OpCodes.Ldarg, CShort(i))
                Next
                il.Emit(OpCodes.Call, target)
            End If
            il.Emit(OpCodes.Ret)
            type.DefineMethodOverride(method, member)
        Next
        type.CreateType()
        asm.Save("mono-webkit.dll")
    End Sub
End Module

Public Class Engine
    Implements INavigation

    Private mPage As New Page("", "about:blank")

    ''' <summary>Keeps the page and reports its load as finished.</summary>
    Private Sub Show(page As Page)
        mPage = page
        RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(page.Url, ""))
        RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(page.Url))
        RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(page.Url))
    End Sub

    Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
        Return True
    End Function

    Public Sub Render(html As String)
        Show(New Page(html, "about:blank"))
    End Sub

    ''' <summary>
    ''' The bytes are read as UTF-8 whatever charset the page declares, and the page gets the
    ''' address about:blank.
    ''' </summary>
    Public Sub Render(data() As Byte)
        Render(Text.Encoding.UTF8.GetString(data))
    End Sub

    ''' <summary>
    ''' The page takes uri as its Url, but contentType is ignored: the text is kept as HTML whatever
    ''' type is named.
    ''' </summary>
    Public Sub Render(html As String, uri As String, contentType As String)
        Show(New Page(html, uri))
    End Sub

    Public Sub Go(url As String) Implements INavigation.Go
        Show(New Page("", url))
    End Sub

    ''' <summary>
    ''' The flags are ignored, so a load asked to bypass the cache or history acts as a plain Go; a
    ''' real engine acts on them.
    ''' </summary>
    Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
        Go(url)
    End Sub

    Public Sub Reload() Implements INavigation.Reload
        Show(mPage)
    End Sub

    ''' <summary>
    ''' The reload option, such as bypassing the cache, is ignored, and the same kept page is shown
    ''' again.
    ''' </summary>
    Public Sub Reload(opt As ReloadOption) Implements INavigation.Reload
        Show(mPage)
    End Sub

    Public ReadOnly Property Document As IDocument
        Get
            Return mPage
        End Get
    End Property

    Public ReadOnly Property Navigation As INavigation
        Get
            Return Me
        End Get
    End Property

    Public Sub Activate()
    End Sub
    Public Sub Deactivate()
    End Sub
    Public Sub ExecuteScript(script As String)
    End Sub
    Public Sub FocusIn(focus As FocusOption)
    End Sub
    Public Sub FocusOut()
    End Sub
    Public Sub Resize(width As Integer, height As Integer)
    End Sub
    Public Sub Shutdown()
    End Sub
    Public ReadOnly Property Initialized As Boolean
    Public Property Offline As Boolean
    Public ReadOnly Property Window As IWindow
    Public Event Alert As AlertEventHandler
    Public Event ContextMenuShown As ContextMenuEventHandler
    Public Event Focus As EventHandler
    Public Event KeyDown As NodeEventHandler
    Public Event KeyPress As NodeEventHandler
    Public Event KeyUp As NodeEventHandler
    Public Event LoadCommited As LoadCommitedEventHandler
    Public Event LoadFinished As LoadFinishedEventHandler
    Public Event LoadStarted As LoadStartedEventHandler
    Public Event MouseClick As NodeEventHandler
    Public Event MouseDoubleClick As NodeEventHandler
    Public Event MouseDown As NodeEventHandler
    Public Event MouseEnter As NodeEventHandler
    Public Event MouseLeave As NodeEventHandler
    Public Event MouseMove As NodeEventHandler
    Public Event MouseUp As NodeEventHandler
    Public Event NavigationRequested As NavigationRequestedEventHandler
    Public Event ProgressChanged As ProgressChangedEventHandler
    Public Event SecurityChanged As SecurityChangedEventHandler
    Public Event StatusChanged As StatusChangedEventHandler

    ''' <summary>
    ''' No history is kept. Back and Forward return False and do nothing, CanGoBack and CanGoForward
    ''' stay False, HistoryCount stays 0, and Go by index is ignored, where a real engine steps
    ''' through the pages visited.
    ''' </summary>
    Public Function Back() As Boolean Implements INavigation.Back
    End Function
    Public Function Forward() As Boolean Implements INavigation.Forward
    End Function
    Public Sub Go(index As Integer) Implements INavigation.Go
    End Sub
    Public Sub Go(index As Integer, relative As Boolean) Implements INavigation.Go
    End Sub
    Public Sub Home() Implements INavigation.Home
    End Sub
    Public Sub [Stop]() Implements INavigation.Stop
    End Sub
    Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
    Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
    Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount
End Class

''' <summary>
''' The page kept: a document that is its own root element, its HTML (OuterHTML) and its address.
''' </summary>
Friend Class Page
    Implements IDocument, IElement

    Public Sub New(html As String, url As String)
        OuterHTML = html
        Me.Url = url
    End Sub

    ''' <summary>
    ''' OuterHTML gives back the string it was given, unchanged. A real engine's would be written
    ''' out again from the parsed document.
    ''' </summary>
    Public Property OuterHTML As String Implements IElement.OuterHTML
    Public ReadOnly Property Url As String Implements IDocument.Url

    Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
        Get
            Return Me
        End Get
    End Property

    Public Overrides Function Equals(obj As Object) As Boolean Implements INode.Equals
        Return MyBase.Equals(obj)
    End Function
    Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode, IElement.GetHashCode, IDocument.GetHashCode
        Return MyBase.GetHashCode()
    End Function

    Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
    End Function
    Public Sub AttachEventHandler(eventName As String, handler As [Delegate]) Implements INode.AttachEventHandler
    End Sub
    Public Sub AttachEventHandler(eventName As String, handler As EventHandler) Implements INode.AttachEventHandler
    End Sub
    Public Sub DetachEventHandler(eventName As String, handler As [Delegate]) Implements INode.DetachEventHandler
    End Sub
    Public Sub DetachEventHandler(eventName As String, handler As EventHandler) Implements INode.DetachEventHandler
    End Sub
    Public Sub FireEvent(eventName As String) Implements INode.FireEvent
    End Sub
    Public Function InsertBefore(newChild As INode, refChild As INode) As INode Implements INode.InsertBefore
    End Function
    Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
    End Function
    Public Function ReplaceChild(newChild As INode, oldChild As INode) As INode Implements INode.ReplaceChild
    End Function
    Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
    Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
    Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
    Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
    Public ReadOnly Property LastChild As INode Implements INode.LastChild
    Public ReadOnly Property LocalName As String Implements INode.LocalName
    Public ReadOnly Property [Next] As INode Implements INode.Next
    Public ReadOnly Property Owner As IDocument Implements INode.Owner
    Public ReadOnly Property Parent As INode Implements INode.Parent
    Public ReadOnly Property Previous As INode Implements INode.Previous
    Public ReadOnly Property Type As NodeType Implements INode.Type
    Public Property Value As String Implements INode.Value
    Public Event Click As NodeEventHandler Implements INode.Click
    Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
    Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
    Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
    Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
    Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
    Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
    Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
    Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
    Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
    Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
    Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
    Public Event OnFocus As NodeEventHandler Implements INode.OnFocus

    Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
    End Function
    Public Function CreateElement(tagName As String) As IElement Implements IDocument.CreateElement
    End Function
    Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
    End Function
    Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
    End Function
    Public Function GetElementsByTagName(id As String) As IElementCollection Implements IDocument.GetElementsByTagName, IElement.GetElementsByTagName
    End Function
    Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
    End Function
    Public Sub Write(text As String) Implements IDocument.Write
    End Sub
    Public ReadOnly Property Active As IElement Implements IDocument.Active
    Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
    Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
    Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
    Public Property BackColor As String Implements IDocument.BackColor
    Public Property Background As String Implements IDocument.Background
    Public ReadOnly Property Body As IElement Implements IDocument.Body
    Public Property Charset As String Implements IDocument.Charset
    Public Property Cookie As String Implements IDocument.Cookie
    Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
    Public ReadOnly Property Domain As String Implements IDocument.Domain
    Public Property ForeColor As String Implements IDocument.ForeColor
    Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
    Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
    Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
    Public Property LinkColor As String Implements IDocument.LinkColor
    Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
    Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
    Public Property Title As String Implements IDocument.Title
    Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
    Public ReadOnly Property Window As IWindow Implements IDocument.Window
    Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

    Public Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
    End Function
    Public Sub Blur() Implements IElement.Blur
    End Sub
    Public Sub Focus() Implements IElement.Focus
    End Sub
    Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
    End Function
    Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
    End Function
    Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
    End Sub
    Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
    End Sub
    Public ReadOnly Property All As IElementCollection Implements IElement.All
    Public ReadOnly Property Children As IElementCollection Implements IElement.Children
    Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
    Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
    Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
    Public Property Disabled As Boolean Implements IElement.Disabled
    ''' <summary>
    ''' InnerHTML, InnerText and OuterText are plain values kept apart from OuterHTML, so setting
    ''' one never changes another as it would in a real document.
    ''' </summary>
    Public Property InnerHTML As String Implements IElement.InnerHTML
    Public Property InnerText As String Implements IElement.InnerText
    Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
    Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
    Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
    Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
    Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
    Public Property OuterText As String Implements IElement.OuterText
    Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
    Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
    Public Property ScrollTop As Integer Implements IElement.ScrollTop
    Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
    Public Property Style As String Implements IElement.Style
    Public Property TabIndex As Integer Implements IElement.TabIndex
    Public ReadOnly Property TagName As String Implements IElement.TagName
End Class
