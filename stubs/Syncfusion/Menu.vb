' Stand-in for the vendor's Web Forms menu (not served by any registry): only the members that the
' master page calls. Items render as nested lists of links to their pages; a click posts back to the menu,
' which raises ItemCommand and ItemSelect and then goes to the item's page, if it still has one.
Namespace Syncfusion.Web.UI.WebControls.Tools.MenuControl

    <Serializable()>
    Public Class PanelItemBase
        Public Property Text As String = ""
        Public Property NavigateUrl As String = ""
        Public ReadOnly Property Items As New List(Of PanelItemBase)

        Public Sub SetNavigateUrl(ByVal url As String)
            NavigateUrl = url
        End Sub
    End Class

    <Serializable()>
    Public Class MenuNode
        Inherits PanelItemBase

        Public ReadOnly Property SubMenu As MenuNodeContainerBase
            Get
                Return New MenuNodeContainerBase(Items)
            End Get
        End Property

        Public ReadOnly Property HasSubNodes As Boolean
            Get
                Return Items.Count > 0
            End Get
        End Property
    End Class

    Public Class MenuNodeContainerBase
        Private ReadOnly nodes As List(Of PanelItemBase)

        Public Sub New(ByVal nodes As List(Of PanelItemBase))
            Me.nodes = nodes
        End Sub

        Public Sub Clear()
            nodes.Clear()
        End Sub

        Public Sub AddItem(ByVal item As PanelItemBase)
            nodes.Add(item)
        End Sub
    End Class

End Namespace

Namespace Syncfusion.Web.UI.WebControls.Tools

    <Serializable()>
    Public Class MenuItem
        Inherits MenuControl.MenuNode
        Public Property ToolTip As String = ""
    End Class

    Public Class MenuCommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As MenuItem

        Public Sub New(ByVal item As MenuItem)
            Me.Item = item
        End Sub
    End Class

    ' The item tree is kept in view state, as the page builds it only on the first load.
    <ParseChildren(True, "Items"), PersistChildren(False)>
    Public Class Menu
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Event ItemCommand As EventHandler(Of MenuCommandEventArgs)
        Public Event ItemSelect As EventHandler(Of MenuCommandEventArgs)

        Public Property Items As New List(Of MenuItem)

        Protected Overrides ReadOnly Property TagKey As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Ul
            End Get
        End Property

        Protected Overrides Function SaveViewState() As Object
            Return Items
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Items = savedState
        End Sub

        Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
            RenderItems(writer, Items, "")
        End Sub

        ' An item's path is its index at each level, joined by dots ("0.1" is the second child of the first item).
        Private Sub RenderItems(ByVal writer As HtmlTextWriter, ByVal items As IEnumerable(Of MenuControl.PanelItemBase), ByVal path As String)
            Dim index As Integer = 0
            For Each item As MenuControl.PanelItemBase In items
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                writer.AddAttribute(HtmlTextWriterAttribute.Href, If(item.NavigateUrl = "", "#", ResolveUrl(item.NavigateUrl)))
                writer.AddAttribute(HtmlTextWriterAttribute.Onclick, Page.ClientScript.GetPostBackEventReference(Me, path & index) & ";return false;")
                If TypeOf item Is MenuItem AndAlso DirectCast(item, MenuItem).ToolTip <> "" Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Title, DirectCast(item, MenuItem).ToolTip)
                End If
                writer.RenderBeginTag(HtmlTextWriterTag.A)
                writer.WriteEncodedText(item.Text)
                writer.RenderEndTag()
                If item.Items.Count > 0 Then
                    writer.RenderBeginTag(HtmlTextWriterTag.Ul)
                    RenderItems(writer, item.Items, path & index & ".")
                    writer.RenderEndTag()
                End If
                writer.RenderEndTag()
                index += 1
            Next
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim level As IEnumerable(Of MenuControl.PanelItemBase) = Items
            Dim item As MenuControl.PanelItemBase = Nothing
            For Each index As String In eventArgument.Split("."c)
                item = level(CInt(index))
                level = item.Items
            Next
            Dim args As New MenuCommandEventArgs(item)
            RaiseEvent ItemCommand(Me, args)
            RaiseEvent ItemSelect(Me, args)
            If item.NavigateUrl <> "" Then
                Page.Response.Redirect(ResolveUrl(item.NavigateUrl))
            End If
        End Sub
    End Class

End Namespace
