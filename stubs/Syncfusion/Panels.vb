' Stand-ins for the vendor's Web Forms splitter and window (not served by any registry): plain
' containers that render their children; the window is hidden unless InitiallyShown is true.
Namespace Syncfusion.Web.UI.WebControls.Tools

    Public Class Splitter
        Inherits Panel
    End Class

    Public Class SplitPane
        Inherits Panel
    End Class

    Public Class SplitterBar
        Inherits Panel
    End Class

End Namespace

Namespace Syncfusion.Web.UI.WebControls.Shared

    Public Class Window
        Inherits Panel

        ' Kept in view state, so the window stays as it was set across postbacks.
        Public Property InitiallyShown As Boolean
            Get
                Return If(ViewState("InitiallyShown"), False)
            End Get
            Set(ByVal value As Boolean)
                ViewState("InitiallyShown") = value
            End Set
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            If Not InitiallyShown Then
                writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
            End If
        End Sub
    End Class

End Namespace
