' Builds the shared page frame for the site. On every load it sets the request culture from the
' browser and reads the site name and a semicolon-separated device string from the SiteSettings
' table. It shows the site name in a label and, on the first load only, rebuilds the Readings,
' Status, Graph, Table and Alarm History menus from that string. The device string is kept in the
' DeviceType field, so Page_Load must fill it before UpdateMenu reads it. Selecting a menu item
' clears the link on items that have submenus, and selecting About shows a window with a version
' read from the local machine's registry until the OK button hides it. Load errors are written to
' the log through CGlobal and are not shown on the page.
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports System.Data.SqlTypes
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Syncfusion.Web.UI.WebControls.Tools
Imports Microsoft.Win32

Imports System.Data.SqlClient


Partial Public Class MasterPage
    Inherits System.Web.UI.MasterPage

    ''' <summary>
    ''' Used here only to write Page_Load errors to the log, along with an application name and the
    ''' file name.
    ''' </summary>
    Dim globalObject As New CGlobal
    ''' <summary>
    ''' Holds the second column of the last SiteSettings row read. Each request gets a new page
    ''' instance, so this is empty until Page_Load fills it; UpdateMenu both splits it on semicolons
    ''' and searches it for device tags.
    ''' </summary>
    Private DeviceType As String = ""
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This lookup sits before the Try. If the named entry is absent, the indexer yields
        ' Nothing and reading ConnectionString throws straight out of Page_Load without being
        ' logged.
        Dim WGRdsAdapterconnectionString As String = ConfigurationManager.ConnectionStrings("WGRDataConnectionString").ConnectionString
        'Query to by pass parameter query; so as to keep simplicity
        Dim qry As String = "SELECT Sitename,Modem_PhoneNum from SiteSettings"

        Try
            ' Everything below shares one Try. A culture name that CultureInfo rejects skips the
            ' site name and menu build and only logs the error.
            Dim UserLanguage As String = If(Request.UserLanguages Is Nothing, "", Request.UserLanguages(0).Split(";"c)(0))
            ' Only the current request thread is affected, so number and date formatting on this
            ' request follow the browser's first language, without its quality suffix, or the
            ' invariant culture when the request names no language.
            System.Threading.Thread.CurrentThread.CurrentCulture = New Global.System.Globalization.CultureInfo(UserLanguage)


            ' The Using block disposes the connection on every exit path, including an exception
            ' from the reader, so the explicit Close below only matters on the normal path.
            Using con As New SqlClient.SqlConnection(WGRdsAdapterconnectionString)
                con.Open()
                Dim com As SqlCommand = New SqlCommand(qry, con)
                Dim reader As SqlDataReader
                reader = com.ExecuteReader()
                Dim ScreenText As String = ""
                ' Each row overwrites both values, so with several SiteSettings rows only the last
                ' one decides the label and the menu. With no rows, the label keeps its markup
                ' text and DeviceType stays empty.
                While reader.Read()
                    ' A null site name becomes an empty string, which the check below treats as
                    ' "leave the label alone".
                    ScreenText = IIf(reader.Item(0) Is DBNull.Value, "", reader.Item(0))
                    ' The second column gets no DBNull check. A null there cannot convert to
                    ' String, so it throws and the Catch logs it, which skips the menu build for
                    ' this request.
                    DeviceType = reader.Item(1)

                End While
                'display new sitename
                If ScreenText <> "" Then
                    Label1.Text = ScreenText
                End If
                con.Close()
            End Using

            ' Pins the split pane to the top-left corner with absolute positioning on every
            ' request, postbacks included.
            SplitPane2.Style.Value = "left:0px; top:0px; position: absolute;"

            ' Postbacks skip the rebuild, so a change to SiteSettings shows in the menu on the
            ' next non-postback load.
            If Not Me.IsPostBack Then
                ' This call must come after the reader loop. With DeviceType still empty, Split
                ' yields one empty piece and no tag matches, so every handled submenu would be
                ' cleared and left empty.
                UpdateMenu()
            End If
        Catch ex As Exception
            ' Only the message text is logged, so the exception type and stack trace are lost.
            globalObject.Log("Page_Load() Error;" & ex.Message, "WGRWebApp", "Masterpage.master.vb")
        End Try
    End Sub


    ''' <summary>
    ''' For each known top menu item, clears its submenu and refills it from the device tags in
    ''' DeviceType, with the piece count deciding the layout. Exactly two pieces (UBound 1), as in
    ''' "WFM;", puts the matching page straight on the top item. Three or more, as in "WGR/WTR;WFM;"
    ''' with UBound 2, adds one submenu item per matched tag and then points the top item at its
    ''' first child. One piece, such as "WFM" with no semicolon, adds submenu items but leaves the
    ''' top item's URL as it was.
    ''' </summary>
    Private Sub UpdateMenu()

        ' The split is used only to count pieces. Which pages appear is decided by substring
        ' searches on the whole DeviceType string, not on these pieces.
        Dim subDeviceType As String() = DeviceType.Split(";")
        If subDeviceType.Length = 0 Then
            Exit Sub
        End If


        Dim imenuindex As Integer = 0
        ' Top items are matched by their visible text. An item whose text is not one of the cases
        ' below is left exactly as the markup defines it.
        For imenuindex = 0 To Menu1.Items.Count - 1

            Select Case Menu1.Items(imenuindex).Text

                Case "Readings"
                    Dim subNode As MenuControl.MenuNodeContainerBase
                    subNode = DirectCast(Menu1.Items(imenuindex), MenuControl.MenuNode).SubMenu
                    ' Clearing first stops items from piling up when the menu is rebuilt.
                    subNode.Clear()

                    ' Contains is a case-sensitive substring test on the whole string, so a tag
                    ' inside a longer token also matches; for example, "WBC" is found inside
                    ' "WBCM".
                    If DeviceType.Contains("WGR/WTR") Then
                        ' With two pieces, every matching tag writes the same top-level URL. For
                        ' "WGR/WTR;WBM" the later WBM check wins, the item opens Default_UPS.aspx,
                        ' and no submenu is built.
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Default_WGR.aspx")
                        Else
                            Dim WGRitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WGRitem.Text = "WGR/WTR"
                            WGRitem.SetNavigateUrl("~/Default_WGR.aspx")
                            subNode.AddItem(WGRitem)
                        End If
                    End If

                    If DeviceType.Contains("WFM") Then

                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Default_Freezer.aspx")
                        Else
                            Dim WFMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WFMitem.Text = "WFM"
                            WFMitem.SetNavigateUrl("~/Default_Freezer.aspx")
                            subNode.AddItem(WFMitem)
                        End If
                    End If

                    If DeviceType.Contains("WSTM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Default_ST.aspx")
                        Else
                            Dim WSTMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WSTMitem.Text = "WSTM"
                            WSTMitem.SetNavigateUrl("~/Default_ST.aspx")
                            subNode.AddItem(WSTMitem)
                        End If
                    End If

                    If DeviceType.Contains("WBM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Default_UPS.aspx")
                        Else
                            Dim WBMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBMitem.Text = "WBM"
                            WBMitem.SetNavigateUrl("~/Default_UPS.aspx")
                            subNode.AddItem(WBMitem)
                        End If
                    End If


                    If DeviceType.Contains("WBC") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/UPS_Current_Reading.aspx")
                        Else
                            Dim WBCitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            ' The menu shows "WBCM", although the tag searched for is "WBC".
                            WBCitem.Text = "WBCM"
                            WBCitem.SetNavigateUrl("~/UPS_Current_Reading.aspx")
                            subNode.AddItem(WBCitem)
                        End If
                    End If

                    ' Copies the first child's link onto the top item, so the order of the checks
                    ' above decides which page that is. Menu1_ItemSelect blanks this URL again
                    ' when the item is selected and has subnodes.
                    If UBound(subDeviceType) > 1 Then
                        DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl(DirectCast(DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).Items(0), MenuControl.PanelItemBase).NavigateUrl)
                    End If

                Case "Status"
                    Dim subNode As Syncfusion.Web.UI.WebControls.Tools.MenuControl.MenuNodeContainerBase
                    subNode = DirectCast(Menu1.Items(imenuindex), MenuControl.MenuNode).SubMenu
                    subNode.Clear()

                    ' The three sensor families share one node status page, and Or evaluates all
                    ' three tests; any single match is enough.
                    If DeviceType.Contains("WGR/WTR") Or DeviceType.Contains("WFM") Or DeviceType.Contains("WSTM") Then
                        ' If the two pieces hold one of these tags plus WBM, the WBM check below
                        ' overwrites this URL with the battery status page.
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/NodeStatus.aspx")
                        Else
                            Dim NodeStatusitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            NodeStatusitem.Text = "Battery and Signal Strength"
                            NodeStatusitem.SetNavigateUrl("~/NodeStatus.aspx")
                            subNode.AddItem(NodeStatusitem)
                        End If
                    End If

                    If DeviceType.Contains("WBM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph_UPS_BatteryStatus.aspx")
                        Else
                            Dim WBMstatusitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBMstatusitem.Text = "WBM"
                            WBMstatusitem.SetNavigateUrl("~/Graph_UPS_BatteryStatus.aspx")
                            subNode.AddItem(WBMstatusitem)
                        End If
                    End If

                    ' Same first-child rule as Readings. When WBM is the only match, the battery
                    ' status page is the first and only child.
                    If UBound(subDeviceType) > 1 Then
                        DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase) _
                            .SetNavigateUrl(DirectCast(DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).Items(0), MenuControl.PanelItemBase).NavigateUrl)
                    End If
                ' Same layout rules as Readings, with a tooltip on each submenu item. The five
                ' tags map to chart pages in the order they are checked.
                Case "Graph"
                    Dim subNode As Syncfusion.Web.UI.WebControls.Tools.MenuControl.MenuNodeContainerBase
                    subNode = DirectCast(Menu1.Items(imenuindex), MenuControl.MenuNode).SubMenu
                    subNode.Clear()

                    If DeviceType.Contains("WGR/WTR") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph.aspx")
                        Else
                            Dim WGRitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WGRitem.Text = "WGR/WTR"
                            WGRitem.ToolTip = "Display Node data on Chart graph"
                            WGRitem.SetNavigateUrl("~/Graph.aspx")
                            subNode.AddItem(WGRitem)
                        End If
                    End If

                    If DeviceType.Contains("WFM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph_Freezer.aspx")
                        Else
                            Dim WFMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WFMitem.Text = "WFM"
                            WFMitem.ToolTip = "Display Voltage, Temperature, Current,Door Switch on 4 chart graph"
                            WFMitem.SetNavigateUrl("~/Graph_Freezer.aspx")
                            subNode.AddItem(WFMitem)
                        End If
                    End If

                    If DeviceType.Contains("WSTM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph_ST.aspx")
                        Else
                            Dim WSTMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WSTMitem.Text = "WSTM"
                            WSTMitem.ToolTip = "Display Steam Trap Nodes on 2 graph, with axis aligned"
                            WSTMitem.SetNavigateUrl("~/Graph_ST.aspx")
                            subNode.AddItem(WSTMitem)
                        End If
                    End If


                    If DeviceType.Contains("WBM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph_UPS.aspx")
                        Else
                            Dim WBMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBMitem.Text = "WBM"
                            WBMitem.ToolTip = "Display Voltage/Temperature/Resistance on Chart Graph"
                            WBMitem.SetNavigateUrl("~/Graph_UPS.aspx")
                            subNode.AddItem(WBMitem)
                        End If
                    End If

                    If DeviceType.Contains("WBC") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Graph_UPSCurrent.aspx")
                        Else
                            Dim WBCitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBCitem.Text = "WBCM"
                            WBCitem.ToolTip = "Display Battery Current on Chart Graph"
                            WBCitem.SetNavigateUrl("~/Graph_UPSCurrent.aspx")
                            subNode.AddItem(WBCitem)
                        End If
                    End If

                    If UBound(subDeviceType) > 1 Then
                        DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl(DirectCast(DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).Items(0), Syncfusion.Web.UI.WebControls.Tools.MenuControl.PanelItemBase).NavigateUrl)
                    End If

                ' Same layout rules again, with each tag pointing at its table page.
                Case "Table"

                    Dim subNode As Syncfusion.Web.UI.WebControls.Tools.MenuControl.MenuNodeContainerBase
                    subNode = DirectCast(Menu1.Items(imenuindex), MenuControl.MenuNode).SubMenu
                    subNode.Clear()

                    If DeviceType.Contains("WGR/WTR") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Table.aspx")
                        Else
                            Dim WGRitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WGRitem.Text = "WGR/WTR"
                            WGRitem.ToolTip = "Display WGR/WTR Node data on Table"
                            WGRitem.SetNavigateUrl("~/Table.aspx")
                            subNode.AddItem(WGRitem)
                        End If
                    End If

                    If DeviceType.Contains("WFM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Table_Freezer.aspx")
                        Else
                            Dim WFMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WFMitem.Text = "WFM"
                            WFMitem.ToolTip = "Display Freezer Voltage, Temperature, Current,Door Switch on Table"
                            WFMitem.SetNavigateUrl("~/Table_Freezer.aspx")
                            subNode.AddItem(WFMitem)
                        End If
                    End If

                    If DeviceType.Contains("WSTM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Table_ST.aspx")
                        Else
                            Dim WSTMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WSTMitem.Text = "WSTM"
                            WSTMitem.ToolTip = "Display Steam Trap Nodes on Table"
                            WSTMitem.SetNavigateUrl("~/Table_ST.aspx")
                            subNode.AddItem(WSTMitem)
                        End If
                    End If


                    If DeviceType.Contains("WBM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Table_UPS.aspx")
                        Else
                            Dim WBMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBMitem.Text = "WBM"
                            WBMitem.ToolTip = "Display Battery Voltage/Temperature/Resistance on Table"
                            WBMitem.SetNavigateUrl("~/Table_UPS.aspx")
                            subNode.AddItem(WBMitem)
                        End If
                    End If

                    If DeviceType.Contains("WBC") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/Table_UPSCurrent.aspx")
                        Else
                            Dim WBCitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBCitem.Text = "WBCM"
                            WBCitem.ToolTip = "Display Battery Bank current in Table"
                            WBCitem.SetNavigateUrl("~/Table_UPSCurrent.aspx")
                            subNode.AddItem(WBCitem)
                        End If
                    End If


                    If UBound(subDeviceType) > 1 Then
                        DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl(DirectCast(DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).Items(0), Syncfusion.Web.UI.WebControls.Tools.MenuControl.PanelItemBase).NavigateUrl)
                    End If

                ' Only four tags are handled here. A site whose string matches only "WBC" gets no
                ' alarm history entry, so this submenu is cleared and left empty.
                Case "Alarm History"

                    Dim subNode As Syncfusion.Web.UI.WebControls.Tools.MenuControl.MenuNodeContainerBase
                    subNode = DirectCast(Menu1.Items(imenuindex), MenuControl.MenuNode).SubMenu
                    subNode.Clear()

                    If DeviceType.Contains("WGR/WTR") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/AlarmHistory.aspx")
                        Else
                            Dim WGRitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WGRitem.Text = "WGR/WTR"
                            WGRitem.ToolTip = "Display WGR Node Alarm History on Table"
                            WGRitem.SetNavigateUrl("~/AlarmHistory.aspx")
                            subNode.AddItem(WGRitem)
                        End If
                    End If

                    If DeviceType.Contains("WFM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/AlarmHistory_Freezer.aspx")
                        Else
                            Dim WFMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WFMitem.Text = "WFM"
                            WFMitem.ToolTip = "Display Freezer nodes alarm history on Table"
                            WFMitem.SetNavigateUrl("~/AlarmHistory_Freezer.aspx")
                            subNode.AddItem(WFMitem)
                        End If
                    End If



                    If DeviceType.Contains("WSTM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/AlarmHistory_ST.aspx")
                        Else
                            Dim WSTMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WSTMitem.Text = "WSTM"
                            WSTMitem.ToolTip = "Display Steam Trap Nodes Alarm history on Table"
                            WSTMitem.SetNavigateUrl("~/AlarmHistory_ST.aspx")
                            subNode.AddItem(WSTMitem)
                        End If
                    End If


                    If DeviceType.Contains("WBM") Then
                        If UBound(subDeviceType) = 1 Then
                            DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).SetNavigateUrl("~/AlarmHistory_UPS.aspx")
                        Else
                            Dim WBMitem As New Syncfusion.Web.UI.WebControls.Tools.MenuItem
                            WBMitem.Text = "WBM"
                            WBMitem.ToolTip = "Display Battery Alarm history on Table"
                            WBMitem.SetNavigateUrl("~/AlarmHistory_UPS.aspx")
                            subNode.AddItem(WBMitem)
                        End If
                    End If

                    If UBound(subDeviceType) > 1 Then
                        DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase) _
                            .SetNavigateUrl(DirectCast(DirectCast(Menu1.Items(imenuindex), MenuControl.PanelItemBase).Items(0), MenuControl.PanelItemBase).NavigateUrl)
                    End If

            End Select

        Next imenuindex
    End Sub

    Protected Sub Menu1_ItemCommand(ByVal oSender As Object, ByVal e As MenuCommandEventArgs) Handles Menu1.ItemCommand
    End Sub

    ''' <summary>
    ''' Runs when a menu item is selected. Items with subnodes have their NavigateUrl set to empty,
    ''' which drops the link UpdateMenu copied from the first child. The About item additionally
    ''' fills the version label and shows the window, and True is returned to the menu control.
    ''' </summary>
    Protected Function Menu1_ItemSelect(ByVal oSender As Object, ByVal e As MenuCommandEventArgs) As Boolean _
        Handles Menu1.ItemSelect
        If DirectCast(e.Item, MenuControl.MenuNode).HasSubNodes Then
            DirectCast(e.Item, MenuControl.PanelItemBase).NavigateUrl = ""
        End If

        If DirectCast(e.Item, MenuControl.PanelItemBase).Text = "About" Then

            ' Opens a fixed key under HKEY_LOCAL_MACHINE\Software; passing False opens it without
            ' write access. If the key is absent, OpenSubKey returns Nothing and the label keeps
            ' its text, but the window is still shown.
            Dim VersionReg As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Cypress", False)
            If VersionReg IsNot Nothing Then
                ' A missing Version value comes back as Nothing, and VB's late-bound comparison
                ' treats that as equal to an empty string, so the label is left unchanged.
                If VersionReg.GetValue("Version") <> "" Then
                    Version_Label.Text = " WGR Web Application Version - " & VersionReg.GetValue("Version")
                End If
                VersionReg.Close()
            End If
            ' Sets the About window to be shown on this response; only the OK button handler below
            ' clears this flag.
            Window1.InitiallyShown = True
        End If


        Return True
    End Function

    ''' <summary>
    ''' Hides the About window by clearing the same flag that Menu1_ItemSelect sets for the About
    ''' item.
    ''' </summary>
    Protected Sub Button_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Window1.InitiallyShown = False
    End Sub
End Class
