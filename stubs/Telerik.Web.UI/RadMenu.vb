' Stand-in for the menu of Telerik UI for ASP.NET AJAX (RadMenu), written from the page's calls.
' The menu renders its items as nested lists; an item whose PostBack is True is a postback link,
' and the postback raises ItemClick with that item. Skins, animations and client-side events are
' kept as set and do nothing more.
Namespace Telerik.Web.UI

    Public Enum AnimationType
        None
        OutQuint
    End Enum

    Public Class AnimationSettings
        Public Property Type As AnimationType
        Public Property Duration As Integer
    End Class

    Public Class MenuItemGroupSettings
        Public Property OffsetX As Integer
        Public Property OffsetY As Integer
    End Class

    Public Class RadMenuItem
        Inherits WebControl

        Public Property Text As String = ""
        Public Property Value As String = ""
        Public Property PostBack As Boolean = True
        Public Property ImageUrl As String = ""
        Public Property HoveredImageUrl As String
        Public Property ExpandedImageUrl As String
        Public Property FocusedCssClass As String
        Public ReadOnly Property GroupSettings As New MenuItemGroupSettings
        Public ReadOnly Property Items As New List(Of RadMenuItem)

    End Class

    Public Class RadMenuEventArgs
        Inherits EventArgs

        Public Sub New(ByVal item As RadMenuItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As RadMenuItem

    End Class

    Public Class RadMenu
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Event ItemClick(ByVal sender As Object, ByVal e As RadMenuEventArgs)

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            CssClass = "RadMenu"
        End Sub

        Public Property Skin As String
        Public Property OnClientItemClicking As String
        Public Property ClickToOpen As Boolean
        Public ReadOnly Property ExpandAnimation As New AnimationSettings
        Public ReadOnly Property CollapseAnimation As New AnimationSettings
        Public ReadOnly Property Items As New List(Of RadMenuItem)

        ' The postback argument is the item's path of indexes, such as "0:0".
        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim items As List(Of RadMenuItem) = Me.Items
            Dim item As RadMenuItem = Nothing
            For Each index As String In eventArgument.Split(":"c)
                item = items(CInt(index))
                items = item.Items
            Next
            RaiseEvent ItemClick(Me, New RadMenuEventArgs(item))
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            RenderItems(writer, Items, "")
        End Sub

        Private Sub RenderItems(ByVal writer As HtmlTextWriter, ByVal items As List(Of RadMenuItem), ByVal path As String)
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For i As Integer = 0 To items.Count - 1
                Dim item As RadMenuItem = items(i)
                item.Attributes.AddAttributes(writer)
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                If item.PostBack Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(Me, path & i))
                End If
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                ' Only ImageUrl is drawn. HoveredImageUrl and ExpandedImageUrl, which the
                ' library's menu shows on hover and on expand, are ignored.
                If item.ImageUrl <> "" Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Src, ResolveClientUrl(item.ImageUrl))
                    writer.AddAttribute(HtmlTextWriterAttribute.Alt, "")
                    writer.RenderBeginTag(HtmlTextWriterTag.Img)
                    writer.RenderEndTag()
                End If
                writer.WriteEncodedText(item.Text)
                writer.RenderEndTag()
                ' Child items are written at once as a visible nested list, whatever ClickToOpen
                ' says. The library's menu shows a child group only when its parent item opens.
                If item.Items.Count > 0 Then
                    RenderItems(writer, item.Items, path & i & ":")
                End If
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub

    End Class

End Namespace
