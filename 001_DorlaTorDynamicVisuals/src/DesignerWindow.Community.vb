Imports System.IO
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.Xml.Serialization
Imports Forms = System.Windows.Forms

Partial Public Class DesignerWindow
    Inherits Window

    ''' <summary>
    ''' Each call turns the XAML string kept in settings into a new Canvas, so each caller gets its
    ''' own element. Encoding.ASCII turns any character outside ASCII into a question mark, so the
    ''' stored XAML must be plain ASCII. The other icon getters below work the same way, each
    ''' reading its own setting.
    ''' </summary>
    Private Function GetSendBackwardIcon() As Canvas
        Dim xaml As String = My.Settings.SendBackwardIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        ' Assigning to the function name sets the return value. XamlReader.Load returns Object,
        ' and the implicit conversion to Canvas fails at run time if the stored XAML's root
        ' element is not a Canvas.
        GetSendBackwardIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    ''' <summary>
    ''' Used by the search results list to mark entries of the Workspace content type.
    ''' </summary>
    Private Function GetWorkspaceIcon() As Canvas
        Dim xaml As String = My.Settings.WorkspaceIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetWorkspaceIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetNewIcon() As Canvas
        Dim xaml As String = My.Settings.NewIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetNewIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetHelpIcon() As Canvas
        Dim xaml As String = My.Settings.HelpIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetHelpIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetUndoIcon() As Canvas
        Dim xaml As String = My.Settings.UndoIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetUndoIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetRedoIcon() As Canvas
        Dim xaml As String = My.Settings.RedoIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetRedoIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetSaveIcon() As Canvas
        Dim xaml As String = My.Settings.SaveIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetSaveIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

    Private Function GetOpenIcon() As Canvas
        Dim xaml As String = My.Settings.OpenIcon
        Dim stream As New MemoryStream(System.Text.Encoding.ASCII.GetBytes(xaml))
        GetOpenIcon = XamlReader.Load(stream)
        stream.Close()
    End Function

#Region "------------------- Internet Communication --------------------"

    ''' <summary>
    ''' Fills the community results list. Each row's Tag holds its ContentInfo, which the
    ''' double-click and website-label handlers read back. The name label's Tag holds the row
    ''' itself, so a click on the label can select that row.
    ''' </summary>
    Private Sub _CommunityService_Searched(ByVal sender As Object, ByVal results() As Services.ContentInfo) Handles _CommunityService.Searched
        AddStatusBarMessage("Search results returned")

        ' Array.Sort reorders the results array in place, using the service's comparer, before any
        ' row is built.
        System.Array.Sort(results, New Services.ContentInfoNameComparer)
        CommunityResultsListView.Items.Clear()
        For Each result In results
            Dim itm As New ListViewItem With {.Padding = New Thickness(0, 0, 0, 8), .Tag = result}
            Dim stk As New StackPanel With {.Orientation = Orientation.Horizontal}
            Dim stk2 As New StackPanel With {.Margin = New Thickness(0)}
            Dim lblName As New Label With {.Content = result.Name, .FontWeight = FontWeights.Bold, .Cursor = Cursors.Hand, .Padding = New Thickness(0), .Margin = New Thickness(0), .ToolTip = result.Description & System.Environment.NewLine & result.WebSite, .Tag = itm}
            Dim lblDescription As New Label With {.Content = result.Description, .Padding = New Thickness(0), .FontSize = 10, .Margin = New Thickness(0)}
            ' The average rating is put into half-open bands. For example, 3.5 falls in (3,4] and
            ' shows "Good Rating", and exactly 4 also shows "Good Rating". Zero, negative values
            ' and values above 5 match no band and stay "Unrated", which gets no " Rating" suffix.
            Dim avrgRatingText As String = "Unrated"
            If result.AvgRating > 0 And result.AvgRating <= 1 Then avrgRatingText = "Poor"
            If result.AvgRating > 1 And result.AvgRating <= 2 Then avrgRatingText = "Below Average"
            If result.AvgRating > 2 And result.AvgRating <= 3 Then avrgRatingText = "Average"
            If result.AvgRating > 3 And result.AvgRating <= 4 Then avrgRatingText = "Good"
            If result.AvgRating > 4 And result.AvgRating <= 5 Then avrgRatingText = "Great"
            If avrgRatingText <> "Unrated" Then avrgRatingText += " Rating"
            Dim lblAvgRating As New Label With {.Content = avrgRatingText}

            ' Only Library and Workspace results get an icon. Rows of any other type start
            ' straight with the text column.
            If result.Type = Services.ContentTypes.Library Then
                stk.Children.Add(GetLibraryIcon)
            End If
            If result.Type = Services.ContentTypes.Workspace Then
                stk.Children.Add(GetWorkspaceIcon)
            End If
            stk.Children.Add(stk2)
            stk2.Children.Add(lblName)
            ' Only the name label opens the website prompt. Clicks on the rest of the row go to
            ' the list itself.
            AddHandler lblName.MouseDown, AddressOf ContentWebSiteLabel_MouseDown
            itm.Content = stk

            ' The description line is added only when the text is non-null and not empty. The
            ' rating label is always added, so every row has at least a name and a rating.
            If result.Description IsNot Nothing Then
                If result.Description.Length > 0 Then stk2.Children.Add(lblDescription)
            End If
            stk2.Children.Add(lblAvgRating)
            CommunityResultsListView.Items.Add(itm)
        Next
    End Sub

    Private Sub CommunityResultsListView_DoubleClick(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CommunityResultsListView.MouseDoubleClick
        If CommunityResultsListView.SelectedItem IsNot Nothing Then
            ' The Tag was set to the ContentInfo when the row was built in the Searched handler.
            Dim info As ContentInfo = CType(CommunityResultsListView.SelectedItem, ListViewItem).Tag

            _Application.CommunityService.GetContent(info.ID)

        End If
    End Sub

    Private Sub ShareViewerLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ShareViewerLabel.MouseDown
        System.Diagnostics.Process.Start(My.Settings.ShareViewerUrl)
    End Sub

    ''' <summary>
    ''' Sharing needs both dialogs to end with OK. A cancel in either one uploads nothing.
    ''' </summary>
    Private Sub ShareWorkspaceLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ShareWorkspaceLabel.MouseDown
        Dim ci As New CommunityContentInfoDialog With {.ContentInfo = New ContentInfo}
        If ci.ShowDialog = Forms.DialogResult.OK Then
            Dim login As New LoginCredentialsDialog
            If login.ShowDialog = Forms.DialogResult.OK Then
                Dim wksp As IWorkspace = EntityCopier.CopyWorkspace(_Application.Workspace)
                ' The new id goes on the object returned by CopyWorkspace, not on
                ' _Application.Workspace. The upload then carries its own WorkspaceId.
                wksp.WorkspaceId = System.Guid.NewGuid
                _Application.CommunityService.LogIn(login.UserName, login.Password)
                _Application.CommunityService.AddWorkspace(wksp, ci.ContentInfo.Name, ci.ContentInfo.Description, ci.ContentInfo.Author, ci.ContentInfo.WebSite, GetTagsFromName(ci.ContentInfo.Name), _ResourceEngine)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces whatever the status bar shows with a single label. Each call starts its own 5000 ms
    ''' WinForms timer, and its ticks go to ClearStatusTimer_Tick.
    ''' </summary>
    Private Sub AddStatusBarMessage(ByVal message As String)
        StatusBar1.Items.Clear()
        Dim lbl1 As New Label With {.Content = message, .Height = 36, .Foreground = New SolidColorBrush(Colors.Black), .Background = New SolidColorBrush(Colors.Transparent)}
        StatusBar1.Items.Add(lbl1)
        Dim clear As New System.Windows.Forms.Timer With {.Interval = 5000, .Enabled = True}
        AddHandler clear.Tick, AddressOf ClearStatusTimer_Tick

    End Sub

    ''' <summary>
    ''' Appends without clearing, so "Searching" stays next to the earlier message until the
    ''' Searched handler's AddStatusBarMessage clears the bar.
    ''' </summary>
    Private Sub _CommunityService_Searching(ByVal sender As Object, ByVal query As String) Handles _CommunityService.Searching
        Dim lbl1 As New Label With {.Content = "Searching", .Height = 36, .Background = New SolidColorBrush(Colors.Transparent)}
        StatusBar1.Items.Add(lbl1)
    End Sub

    'Application level workflows which are handled here are ones largely governed by external user input 
    'such as from network or storage devices. Workflows which are initiated from internal user input
    'such menu or button selections are handled within the IApplicationEngine rules where possible.
    Private Sub _CommunityService_WorkspaceAdded(ByVal sender As Object, ByVal workspace As Workspace, ByVal uploadId As Guid) Handles _CommunityService.WorkspaceAdded
        ' Shown modally with the uploaded workspace and the upload id the service reported.
        Dim dialog As New CommunityWorkspaceDialog With {.Workspace = workspace, .UploadId = uploadId}
        dialog.ShowDialog()
    End Sub

    Private Sub _CommunityService_WorkspaceRetrieved(ByVal sender As Object, ByVal workspace As Workspace) Handles _CommunityService.WorkspaceRetrieved
        _Application.OpenCommunityWorkspace(workspace)
    End Sub

    Private Sub ContentWebSiteLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        ' The label's MouseDown comes before the list selects its row, so the row is selected here.
        CommunityResultsListView.SelectedItem = CType(sender, Label).Tag
        ' Only absolute http or https addresses go on to the prompt. A bare host name with no
        ' scheme fails TryCreate, and a file or ftp address fails the scheme check. Both return
        ' silently.
        If CommunityResultsListView.SelectedItem IsNot Nothing Then
            Dim cntInfo As ContentInfo = CType(CommunityResultsListView.SelectedItem, ListViewItem).Tag
            Dim webSiteUri As System.Uri = Nothing
            If Not System.Uri.TryCreate(cntInfo.WebSite, System.UriKind.Absolute, webSiteUri) Then Return
            If webSiteUri.Scheme <> System.Uri.UriSchemeHttp AndAlso webSiteUri.Scheme <> System.Uri.UriSchemeHttps Then Return
            Select Case MsgBox("Launch web browser and go to " & cntInfo.WebSite & "?", MsgBoxStyle.YesNoCancel)
                ' These results do nothing. Only Yes opens the browser.
                Case MsgBoxResult.Cancel, MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore, MsgBoxResult.No
                Case MsgBoxResult.Yes
                    ' AbsoluteUri is the parsed, normalised form of the address, not the raw
                    ' WebSite string.
                    System.Diagnostics.Process.Start(webSiteUri.AbsoluteUri)
            End Select
        End If
    End Sub

    Private Sub CommunityResultsListView_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles CommunityResultsListView.SelectionChanged
    End Sub

    ''' <summary>
    ''' Keeps the libraries whose description does not contain "non-shareable", in any letter case.
    ''' A description such as "Demo (Non-Shareable)" is dropped. An empty array gives an empty
    ''' array.
    ''' </summary>
    Private Function RemoveNonShareableLibraries(ByVal list As Library()) As Library()

        Dim result As New List(Of Library)
        If list.Count > 0 Then
            For Each [lib] As Library In list
                If Not [lib].Description.ToLower.Contains("non-shareable") Then result.Add([lib])
            Next
        End If
        Return result.ToArray
    End Function

    ''' <summary>
    ''' Splits on each single space, so "Red  Car" with two spaces gives "Red", an empty string and
    ''' "Car".
    ''' </summary>
    Private Function GetTagsFromName(ByVal name As String) As String()
        Return name.Split(" ")
    End Function

#End Region

#Region "------------------- Visual Events --------------------"

    ''' <summary>
    ''' Builds the canvas element for a newly inserted thing. It uses the resource engine's library
    ''' visual when the thing has no XAML of its own or XamlAcceptor refuses it, and otherwise
    ''' parses the thing's own XAML.
    ''' </summary>
    Private Sub _Designer_VisualAdded(ByVal sender As Object, ByVal visual As IVisual) Handles _Designer.VisualAdded
        RefreshEnvironmentTree()
        Dim itm As IThing = GetThing(visual.RepresentId)
        If itm IsNot Nothing Then
            Dim visualCanvas As Canvas = Nothing

            If String.IsNullOrEmpty(itm.XAML) OrElse Not XamlAcceptor.AcceptXaml(itm.XAML) Then
                visualCanvas = _ResourceEngine.GetVisualWpf(itm.LibraryId, itm.LibraryItemName, itm.State, Nothing)
            Else
                Dim stream As MemoryStream
                Dim xaml As String = itm.XAML
                ' In XAML with the "<abrv />" marker, the marker is removed and each "<RWH"
                ' opening becomes a 1×1 Rectangle. For example, "<RWH Fill=..." becomes
                ' "<Rectangle Width="1" Height="1" Fill=...".
                If xaml.Contains("<abrv />") Then
                    xaml = xaml.Replace("<abrv />", "").Replace("<RWH", "<Rectangle Width=""1"" Height=""1""")
                End If
                ' Thing XAML is read as UTF-8, unlike the ASCII used for the icon settings.
                stream = New MemoryStream(System.Text.Encoding.UTF8.GetBytes(xaml))

                visualCanvas = XamlReader.Load(stream)
                stream.Close()
            End If
            ' The thing's Tag holds the canvas, or Nothing when no visual was produced.
            ' RefreshView reads it for the selection halo, and the InsertedEvent handler skips
            ' things whose Tag is Nothing.
            itm.Tag = visualCanvas
            If visualCanvas IsNot Nothing Then
                ' Links the canvas back to its Visual, whose RepresentId names the thing.
                visualCanvas.Tag = visual
                ' Location.Z is the canvas Y axis. The element is centred on the location, so
                ' Z=100 with a 30-high canvas gives top 85.
                visualCanvas.SetValue(Canvas.LeftProperty, itm.Location.X - visualCanvas.Width / 2)
                visualCanvas.SetValue(Canvas.TopProperty, itm.Location.Z - visualCanvas.Height / 2)
                AddHandler visualCanvas.MouseDown, AddressOf Visual_MouseDown
                AddHandler visualCanvas.MouseUp, AddressOf Visual_MouseUp
                DesignerCanvas.Children.Add(visualCanvas)
                ' From here on, location and state changes of the thing reach this window through
                ' these handlers.
                AddHandler itm.LocationChanged, AddressOf ThingLocation_Changed
                AddHandler itm.StateChanged, AddressOf ThingState_Changed
                InitializeThingContextMenus(visualCanvas, itm)
            End If
        End If
    End Sub

#End Region

#Region "------------------- Designer Window Menus --------------------"

    Private Sub ScaleSlider_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles ScaleSlider.ValueChanged
        ' Width and height both take the slider value, so the view box stays square. For example,
        ' a value of 600 gives 600×600.
        ViewBox1.Width = ScaleSlider.Value
        ViewBox1.Height = ScaleSlider.Value
    End Sub

    Private Sub HelpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles HelpMenuItem.Click
        System.Diagnostics.Process.Start(My.Settings.HelpUrl)
    End Sub

    Private Sub OnlineCommunityLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles OnlineCommunityLabel.MouseDown
        System.Diagnostics.Process.Start(My.Settings.OnlineCommunityUrl)
    End Sub

#End Region

#Region "---------------- Undo/Redo ----------------"

    Private Sub _Application_UndoCountChanged(ByVal application As IApplication) Handles _Application.UndoCountChanged
        ' The button is enabled only while at least one undo step exists, and its text colour
        ' follows: the menu colour when enabled, the disabled colour otherwise.
        _UndoButton.IsEnabled = application.UndoCount > 0
        If _UndoButton.IsEnabled Then
            _UndoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_MenuTextColor))
        Else
            _UndoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_DisableMenuColor))
        End If
    End Sub

    Private Sub _Application_RedoCountChanged(ByVal application As IApplication) Handles _Application.RedoCountChanged
        ' Same rule as Undo, driven by RedoCount.
        _RedoButton.IsEnabled = application.RedoCount > 0
        If _RedoButton.IsEnabled Then
            _RedoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_MenuTextColor))
        Else
            _RedoButton.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString(_DisableMenuColor))
        End If
    End Sub

    Private Sub _Application_Undone(ByVal application As IApplication, ByVal previousWorkspace As IWorkspace) Handles _Application.Undone
        ' The Designer class also handles Undone and rebuilds its visual list from the restored
        ' workspace.
        RefreshEnvironmentTree()
        InitializeView()
    End Sub

#End Region

#Region "---------------- Window Closing ----------------"

    Private Sub ShowcaseLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ShowcaseLabel.MouseDown
        ' The text box is set first because the search reads its query from there.
        SearchTextBox.Text = "Showcase"
        Search()
    End Sub

    Private Sub BetaFeedbackLabel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles BetaFeedbackLabel.MouseDown
        System.Diagnostics.Process.Start(My.Settings.FeedbackUrl)
    End Sub

#End Region

#Region "---------------- Timer Events ----------------"

    ''' <summary>
    ''' The timer is disabled before ValidateProductKey runs, so the splash teardown happens once
    ''' even if validation shows a dialog while the timer would otherwise tick again.
    ''' </summary>
    Private Sub _SplashTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _SplashTimer.Tick
        _Splash.Hide()
        _Splash.Close()
        _SplashTimer.Enabled = False
        ValidateProductKey()
    End Sub

#End Region

    Private Sub ToolboxThings_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ToolboxThings.MouseLeftButtonUp
        ' A toolbox item released outside the canvas adds nothing. _MouseIsInsideCanvas is kept by
        ' other handlers.
        If _MouseIsInsideCanvas Then
            HandleToolboxItemSelected(sender)
        End If
    End Sub

    Private Sub _Application_DeletedSelection(ByVal application As IApplication) Handles _Application.DeletedSelection
        RefreshEnvironmentTree()
        RefreshView()
    End Sub

    Private Sub chkDegradeGraphics_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkDegradeGraphics.Checked
        ' The flag is set while code itself sets the checkbox. Then no setting is written, and
        ' only a user's change is saved, right away.
        If _DegradeGraphicsCheckBoxBeingSet = False Then
            My.Settings.DegradeGraphics = True
            My.Settings.Save()
        End If
    End Sub

    Private Sub chkDegradeGraphics_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkDegradeGraphics.Unchecked
        If _DegradeGraphicsCheckBoxBeingSet = False Then
            My.Settings.DegradeGraphics = False
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag begun on the canvas. It acts only while _Holding is set and the selection is
    ''' exactly a Thing. The drag offset is the mouse-up point minus the stored mouse-down point,
    ''' with the mouse Y added to Z.
    ''' </summary>
    Private Sub DesignerWindow_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseUp
        If _Application.Selection IsNot Nothing Then
            If _Application.Selection.GetType.Equals(GetType(Thing)) Then
                If _Holding Then
                    Dim doneMoving As Boolean = False
                    Dim point As Windows.Point = e.GetPosition(DesignerCanvas)
                    If _Application.SubSubSelection IsNot Nothing Then
                        ' A sub-sub-selected MoveThingCommand means a waypoint was dragged. For
                        ' example, a waypoint at (200,150), mouse down at (210,160) and up at
                        ' (240,150) moves it to (230,140). The thing itself stays put.
                        If _Application.SubSubSelection.GetType.Equals(GetType(MoveThingCommand)) Then
                            Dim moveCmd As MoveThingCommand = _Application.SubSubSelection
                            Dim thg As IThing = _Application.Selection
                            Dim cnv As Canvas = thg.Tag
                            _Application.ApplicationEngine.FireCommand(New SetWayPointLocationApplicationCommand With {.CommandId = System.Guid.NewGuid, .WayPointCommandId = moveCmd.CommandId, .Location = New Unit3D With {.X = moveCmd.Point.X + (point.X - _MouseDownX), .Z = moveCmd.Point.Z + (point.Y - _MouseDownY)}})
                            doneMoving = True
                        End If
                    End If
                    If Not doneMoving Then
                        ' A release at the exact press point is a plain click and fires nothing.
                        ' Any other offset moves the thing by that offset, and then re-fires the
                        ' selection so the MadeSelection handler redraws the halo and buttons at
                        ' the new place.
                        If Not (point.X = _MouseDownX And point.Y = _MouseDownY) Then
                            Dim itm As IThing = _Application.Selection
                            Dim movItm As New SetThingLocationApplicationCommand With {.ThingName = itm.Name, .Location = New Unit3D With {.X = itm.Location.X + (point.X - _MouseDownX), .Z = itm.Location.Z + (point.Y - _MouseDownY)}}
                            Dim slct As New MakeSelectionApplicationCommand With {.Selection = itm}
                            _Application.ApplicationEngine.FireCommand(movItm)
                            _Application.ApplicationEngine.FireCommand(slct)
                        End If
                    End If
                End If
            End If
        End If
        ' Cleared on every mouse-up, whatever the selection, so a later release cannot finish an
        ' old drag.
        _Holding = False
    End Sub

End Class
