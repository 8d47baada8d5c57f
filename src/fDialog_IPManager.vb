' Offers the user a pick from saved IP/host entries in a tree list with two top-level groups: a
' fixed factory-default entry and the entries of the shared colIPsUsed list. The tree can be shown
' IP-first or host-first, searched by host name, and highlighted from a UDP record. Selecting a
' node copies its fields into _Data, which drives the login status bar and which of OK, Edit and
' Delete are enabled; OK hands _Data to ReturnIPData. Delete removes nodes from the tree at once
' but only queues each entry's GetAll string in colIPsDeleted, and the entries leave colIPsUsed
' and are saved while the form is closing. Window geometry, column widths, splitter position and
' the view mode are read from the properties on Load and written back on closing.
Imports DralaNix.Lib.LANG.modLanguage
Imports DralaNix.Lib.LOGGING.modErrorLog
Imports DralaNix.Lib.LibProp.modProperties
Imports DralaNix.Lib.LibProp

Public Class fDialog_IPManager
    ''' <summary>
    ''' Created with the form itself; its SetDimensions on Load and GetDimensions on closing carry
    ''' the window geometry kept in PosIPData.
    ''' </summary>
    Public cScreen As New clsScreen(Me)
    ''' <summary>
    ''' Starts as an empty instance so AfterSelect and EnableElements can read IP before SetValues
    ''' is ever called; OK passes this object to ReturnIPData.
    ''' </summary>
    Private _Data As New clsIPData
    Private _OnlyIP As Boolean
    Private sLangMsg_AskCleanDeletedItems As String
    Private sLangInfo_LoginDataOk As String
    Private sLangInfo_LoginDataFail As String
    Private sLangString_IP As String
    Private sLangString_HostName As String
    Private sLangString_User As String
    Private sLangString_Anlagen As String
    Private sLangString_FactDefault As String
    Private sLangInfo_LoginDataHalf As String

    ''' <summary>
    ''' Parallel lists: entry i is a node painted yellow by SelectIPItem, and the matching colour
    ''' entry is the BackColor it had before. Both are filled and cleared together so
    ''' NodeSetLastColor can pair them by index.
    ''' </summary>
    Private BufferForColor_Node As New List(Of WinControls.ListView.TreeListNode)
    Private BufferForColor_Color As New List(Of Color)


    ''' <summary>
    ''' The given entry becomes _Data; selecting a node later overwrites its IP, User, Pwd and Host
    ''' fields instead of replacing the variable.
    ''' </summary>
    Public Sub SetValues(ByVal Data As clsIPData)
        _Data = Data

    End Sub
    Public Sub SetValues(ByVal OnlyIP As Boolean)
        _OnlyIP = OnlyIP
    End Sub

#Region "Language"

    ''' <summary>
    ''' Reads all texts inside one transaction, with the third argument of each TransactionRead as
    ''' the default text. The view buttons get their captions after the block from the strings just
    ''' read. The same strings become the column headers and group names when the tree is filled, so
    ''' this must run before the first fill.
    ''' </summary>
    Private Sub Language()
        If TransactionBegin() Then
            TransactionRead("$TitleIPManager", Text, "")
            TransactionRead("$ButtonAccept", ToolBarButton_OK.Text, "")
            TransactionRead("$ButtonCancel", ToolBarButton_Cancel.Text, "")
            TransactionRead("$ButtonDel", ToolBarButton_Delete.Text, "")
            TransactionRead("$ButtonEdit", ToolBarButton_Edit.Text, "")
            TransactionRead("$MenuView", ToolStripLabel_HeadSelect.Text, "")
            TransactionRead("$TCPIP", sLangString_IP, "IP")
            TransactionRead("$StringHostName", sLangString_HostName, "Hostname")
            TransactionRead("$ConnUserName", sLangString_User, "Benutzername")
            TransactionRead("$MsgAskCleanDeletedItems", sLangMsg_AskCleanDeletedItems, "Sollen die gelöschten Einträge dauerhaft entfernt werden?")
            TransactionRead("$InfoLoginDataOk", sLangInfo_LoginDataOk, "Anmeldedaten vorhanden")
            TransactionRead("$InfoLoginDataFail", sLangInfo_LoginDataFail, "Anmeldedaten fehlen")
            TransactionRead("$Anlagen", sLangString_Anlagen, "Anlagen")
            TransactionRead("$StringFactDefault", sLangString_FactDefault, "Auslieferungszustand")
            TransactionRead("$InfoLoginDataHalf", sLangInfo_LoginDataHalf, "Anmeldedaten unvollständig")
            TransactionEnd()
        End If

        ToolBarButton_ViewIP.Text = sLangString_IP
        ToolBarButton_ViewHost.Text = sLangString_HostName

    End Sub
#End Region

#Region "Dialog"

    Private Sub fDialog_ProjectTree_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Dispose()
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub


    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ToolbarButton_SearchHCPU.Visible = False
            ToolbarButton_SearchDevices.Visible = False
            SplitContainerMain.Panel1Collapsed = True
            Cursor = Cursors.WaitCursor
            Me.Icon = MainIcon

            StatusLabel_Info.Width = 100


            'Diverse Größen zuweisen
            cScreen.SetDimensions(PosIPData)

            'Spaltenbreite Updaten
            Dim i As Integer

            ' List_IPDataColumn is indexed by column position, so it needs one stored width for
            ' each tlvIP column; FormClosing writes the same slots back.
            For i = 0 To tlvIP.Columns.Count - 1
                tlvIP.Columns.Item(i).Width = List_IPDataColumn(i)
            Next

            For i = 0 To lstIP_UDP.Columns.Count - 1
                lstIP_UDP.Columns.Item(i).Width = List_IPUDPColumn(i)
            Next


            SplitContainerMain.SplitterDistance = IPSplitterPos


            ' Language comes first because changing the view buttons' Checked state fires
            ' ToolBarButton_ViewIP_CheckedChanged. That handler fills the tree with the captions
            ' and group texts loaded here. DialogShowIP true selects the IP-first view.
            Language()
            ToolBarButton_ViewIP.Checked = DialogShowIP
            ToolBarButton_ViewHost.Checked = Not DialogShowIP
            StatusLabel_Info.Text = ""
            StatusLabel_UDPInfo.Text = ""

            ' Nothing is selected yet, so Edit and Delete stay disabled, and OK depends only on
            ' whether _Data already holds an IP.
            EnableElements()
            Cursor = Cursors.Default
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            'Diverse Größen in den Prop müssen Gespeichert werden
            PosIPData = cScreen.GetDimensions

            'Spaltenbreite speichern
            Dim i As Integer
            ' Widths go back into the same index slots that Load read them from.
            For i = 0 To tlvIP.Columns.Count - 1
                List_IPDataColumn(i) = tlvIP.Columns.Item(i).Width
            Next
            For i = 0 To lstIP_UDP.Columns.Count - 1
                List_IPUDPColumn(i) = lstIP_UDP.Columns.Item(i).Width
            Next
            IPSplitterPos = SplitContainerMain.SplitterDistance

            ' Records whether the IP-first view was active, for the next Load.
            DialogShowIP = ToolBarButton_ViewIP.Checked


            ' Deletions are only queued while the dialog is open; this is where they reach
            ' colIPsUsed. Closing with OK commits them without asking, and any other way of
            ' closing asks first.
            If colIPsDeleted.Count <> 0 Then
                Dim IResult As MsgBoxResult = MsgBoxResult.Yes

                If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
                    IResult = MsgBox(sLangMsg_AskCleanDeletedItems, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                End If

                If IResult = MsgBoxResult.Yes Then
                    Dim x As Integer

                    ' Runs backwards so RemoveAt does not shift entries still to be checked.
                    ' Entries are matched by their whole GetAll string, so every entry equal to a
                    ' deleted one is removed, duplicates included.
                    For x = colIPsUsed.Count - 1 To 0 Step -1
                        If colIPsDeleted.Contains(colIPsUsed.Item(x).GetAll) Then
                            colIPsUsed.RemoveAt(x)
                        End If
                    Next
                    'Code für Tmp. verursacht Fehler, man muss die Liste erst leeren 
                    'und dann den Teil Löschen, Sonst geht die Verweiskette schief
                    SaveIPList()
                    ' After the save, both lists are emptied and colIPsUsed is reloaded, so it
                    ' holds what was just written.
                    colIPsDeleted.Clear()
                    colIPsUsed.Clear()
                    LoadIPList(colIPsUsed)
                Else
                    ' Declined: the queue is dropped and colIPsUsed was never changed, so the
                    ' removed nodes come back the next time the tree is filled.
                    colIPsDeleted.Clear()
                End If
            Else
                colIPsDeleted.Clear()
            End If

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Enter accepts through the same handler as the OK button, and only while OK is enabled, that
    ''' is while _Data holds an IP.
    ''' </summary>
    Private Sub Form_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            Select Case e.KeyValue
                Case Keys.Enter
                    If ToolBarButton_OK.Enabled Then
                        ToolBarButton_OK_Click(Nothing, Nothing)
                    End If
            End Select
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
#End Region

#Region "TreeView"
    Private Sub TreeView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlvIP.Click
        EnableElements()
    End Sub

    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlvIP.DoubleClick
        Try
            ' A group node leaves _Data.IP empty after AfterSelect, so a double-click accepts the
            ' dialog only on entry nodes.
            If _Data.IP <> "" Then
                ToolBarButton_OK_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Delete also calls this with Nothing arguments; it reads only the control's current selection
    ''' and never uses sender or e.
    ''' </summary>
    Private Sub tlvIP_AfterSelect(ByVal sender As System.Object, ByVal e As WinControls.ListView.EventArgClasses.ContainerListViewEventArgs) Handles tlvIP.AfterSelect
        Try
            With _Data
                Dim Data As clsIPData = Nothing
                If tlvIP.SelectedItems.Count > 0 Then Data = CType(tlvIP.SelectedItems.Item(0).Tag, clsIPData)
                ' Group nodes carry no Tag, so selecting one, or nothing (as after Delete), clears
                ' _Data and disables OK. Only the first selected item is used even though
                ' MultiSelect is on.
                If Not Data Is Nothing Then
                    ' The fields are copied into _Data one by one, so _Data stays the same object
                    ' that SetValues received and that OK returns.
                    .IP = Data.IP
                    .User = Data.User
                    .Pwd = Data.Pwd
                    .Host = Data.Host
                Else
                    .IP = ""
                    .User = ""
                    .Pwd = ""
                    .Host = ""
                End If

                ' Three states: user and password both set, exactly one set, or neither. The same
                ' rule picks the tree image in FillTreeView_FirstHost.
                If Not .User = "" And Not .Pwd = "" Then
                    StatusLabel_LoginData.Text = sLangInfo_LoginDataOk
                    StatusLabel_LoginData.Image = My.Resources.bullet_key
                ElseIf Not .User = "" Or Not .Pwd = "" Then
                    StatusLabel_LoginData.Text = sLangInfo_LoginDataHalf
                    StatusLabel_LoginData.Image = My.Resources.textfield_key
                Else
                    StatusLabel_LoginData.Text = sLangInfo_LoginDataFail
                    StatusLabel_LoginData.Image = My.Resources.textfield
                End If

                ' An empty IP means no entry is selected, so the login indicator set just above is
                ' blanked again. Otherwise the status shows the IP, a dash and the host.
                If .IP <> "" Then
                    StatusLabel_Info.Text = .IP & " - " & .Host
                Else
                    StatusLabel_Info.Text = ""
                    StatusLabel_LoginData.Text = ""
                    StatusLabel_LoginData.Image = Nothing
                End If
            End With
            EnableElements()
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

#End Region


#Region "ToolBar"


    ''' <summary>
    ''' Edit and Delete are allowed only for entries under the second top-level node, the Anlagen
    ''' group built from colIPsUsed. The factory-default entry under node 0 can be accepted but not
    ''' changed. For a child of Anlagen, ParentNode.Index is 1, so GeneratedItem is True. If the
    ''' node also has a grandparent, that grandparent's Index decides instead. A child of the
    ''' factory group has a parent with Index 0, which gives False.
    ''' </summary>
    Private Sub EnableElements()
        Try
            With _Data
                Dim GeneratedItem As Boolean = False
                If Not tlvIP.SelectedItems.Count = 0 Then
                    Dim NewNode As WinControls.ListView.TreeListNode = CType(tlvIP.SelectedItems.Item(0), WinControls.ListView.TreeListNode)
                    If Not NewNode.ParentNode Is Nothing Then
                        GeneratedItem = NewNode.ParentNode.Index = 1
                        If Not NewNode.ParentNode.ParentNode Is Nothing Then
                            GeneratedItem = NewNode.ParentNode.ParentNode.Index = 1
                        End If
                    End If
                End If

                ' OK needs only an IP, so it also works for the factory entry; a selected group
                ' node has no IP after AfterSelect.
                ToolBarButton_OK.Enabled = Not .IP = ""
                ToolBarButton_Delete.Enabled = Not .IP = "" And GeneratedItem
                ToolBarButton_Edit.Enabled = Not .IP = "" And GeneratedItem
            End With
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' For a form shown with ShowDialog, setting DialogResult closes it and lets FormClosing commit
    ''' queued deletions without asking. ReturnIPData receives _Data itself, holding the last
    ''' selection.
    ''' </summary>
    Private Sub ToolBarButton_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarButton_OK.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ReturnIPData = _Data

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    Private Sub ToolBarButton_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarButton_Cancel.Click
        ' A Cancel result makes FormClosing ask before it commits queued deletions.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ToolBarButton_Edit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarButton_Edit.Click
        ' Setting None keeps the dialog open after this button.
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    ''' <summary>
    ''' Removal is deferred: each entry's GetAll string is queued in colIPsDeleted and only its tree
    ''' node goes now. FormClosing decides whether colIPsUsed and the saved list change.
    ''' </summary>
    Private Sub ToolBarButton_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarButton_Delete.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.None
            If tlvIP.SelectedItems.Count > 0 AndAlso Not tlvIP.SelectedItems.Item(0) Is Nothing Then
                Dim i As Integer
                ' Runs from last to first so that, if removing a node drops it from SelectedItems,
                ' the indices still to visit are unaffected.
                For i = tlvIP.SelectedItems.Count - 1 To 0 Step -1
                    Dim Data As clsIPData = CType(tlvIP.SelectedItems.Item(i).Tag, clsIPData)
                    colIPsDeleted.Add(Data.GetAll)
                    Dim Node As WinControls.ListView.TreeListNode = CType(tlvIP.SelectedItems.Item(i), WinControls.ListView.TreeListNode)
                    Node.Remove()
                Next
                ' Re-reads the selection after the removal; with nothing selected it clears _Data
                ' and the status bar, which disables OK, Edit and Delete.
                tlvIP_AfterSelect(Nothing, Nothing)
                EnableElements()
            End If

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' The Delete key goes through the same path as the toolbar button, while that is enabled.
    ''' </summary>
    Private Sub tvCPUTransfer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tlvIP.KeyUp
        Try
            Select Case e.KeyCode
                Case Keys.Delete
                    If ToolBarButton_Delete.Enabled Then ToolBarButton_Delete_Click(Nothing, Nothing)
            End Select
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

#End Region

#Region "ViewSwitcher"
    Private Sub FillTreeView_FirstIP()
        ' The IP-first view; FillTreeView_FirstHost builds both orders.
        FillTreeView_FirstHost(True)
    End Sub

    ''' <summary>
    ''' With bFirstIP the first (tree) column shows the IP and the second the host, sorted by IP.
    ''' Otherwise the host comes first, and the captions are swapped here.
    ''' </summary>
    Private Sub FillTreeView_FirstHost(Optional ByVal bFirstIP As Boolean = False)
        Try
            Column_Tree_IP.Text = If(bFirstIP, sLangString_IP, sLangString_HostName)
            Column_Tree_Name.Text = If(bFirstIP, sLangString_HostName, sLangString_IP)
            Column_Tree_User.Text = sLangString_User

            With tlvIP
                ' The tree is rebuilt from scratch on every view switch. Sorting None keeps
                ' insertion order, which is the order colIPsUsed is sorted into below.
                .Nodes.Clear()
                .Sorting = SortOrder.None

                Dim Node As New WinControls.ListView.TreeListNode
                With Node

                    ' This node must stay first and Anlagen second, because EnableElements, Search
                    ' and SelectIPItem find the groups by index 0 and 1.
                    .Text = sLangString_FactDefault
                    .SubItems.Add("")
                    .SubItems.Add("")
                    tlvIP.Nodes.Add(Node)

                    ' In the host-first view the factory entry has no host text, so its first
                    ' column is empty and the IP moves to the first subitem.
                    Dim tmp As WinControls.ListView.TreeListNode = .Nodes.Add(If(bFirstIP, "192.168.1.100", ""), -1, -1)
                    With tmp
                        .SubItems.Add(If(bFirstIP, "", "192.168.1.100"))
                        .SubItems.Add("root")
                        Dim tmpData As New clsIPData
                        ' SetAll takes the pipe-separated text. The Tag is set only when it
                        ' returns True; otherwise the node carries no data and AfterSelect treats
                        ' it like a group.
                        If tmpData.SetAll("192.168.1.100|Factory values|root|<ENCRYPTED_FACTORY_PASSWORD>") Then
                            .Tag = tmpData
                        End If
                        .ImageIndex = 13
                        .SelectedImageIndex = .ImageIndex
                    End With

                    .ImageIndex = 5
                    .SelectedImageIndex = .ImageIndex
                End With

                Dim Node2 As New WinControls.ListView.TreeListNode
                With Node2
                    .Text = sLangString_Anlagen
                    .SubItems.Add("")
                    .SubItems.Add("")
                    tlvIP.Nodes.Add(Node2)

                    .ImageIndex = 7
                    .SelectedImageIndex = .ImageIndex


                    ' Sorts the shared colIPsUsed in place, so this order also stays in the list
                    ' that FormClosing may save. The CType gives both If branches the common type
                    ' IComparer(Of clsIPData).
                    colIPsUsed.Sort(If(bFirstIP, CType(New IPComparer, IComparer(Of clsIPData)), New HostComparer))
                    Dim tmpData As clsIPData

                    For Each tmpData In colIPsUsed

                        ' Each leaf's Tag is the list entry itself: Delete reads its GetAll, and
                        ' Search and SelectIPItem read its Host and IP.
                        With .Nodes.Add(If(bFirstIP, tmpData.IP, tmpData.Host), -1, -1)
                            .SubItems.Add(If(bFirstIP, tmpData.Host, tmpData.IP))
                            .SubItems.Add(tmpData.User)
                            ' Entries whose user is not root get a green background; SelectIPItem
                            ' saves this colour before it paints a node yellow.
                            If tmpData.User <> "root" Then .BackColor = Color.DarkSeaGreen
                            .Tag = tmpData
                            ' Image 13, 12 or 11 stands for full, partial or no login data; for
                            ' example, a user with an empty password gives 12.
                            .ImageIndex = IIf(Not tmpData.User = "" And Not tmpData.Pwd = "", 13, IIf(Not tmpData.User = "" Or Not tmpData.Pwd = "", 12, 11))
                            .SelectedImageIndex = .ImageIndex
                        End With
                    Next


                End With


                .ExpandAll()


            End With

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    Private Sub ToolBarButton_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarButton_Search.Click
        Try
            Dim Node As WinControls.ListView.TreeListNode
            Dim tmpData As clsIPData


            ' Earlier hits are deselected first, so only this search's matches stay selected.
            If tlvIP.SelectedItems.Count <> 0 Then
                tlvIP.SelectedItems.Clear()
            End If

            ' Only the Anlagen group (node 1) is searched: a leaf is tested itself, and a
            ' sub-group's children are tested one level down. The test is a case-insensitive
            ' substring of Host, so every match gets selected, and an empty search box matches all
            ' entries.
            For Each Node In tlvIP.Nodes.Item(1).Nodes
                With Node
                    If Node.Nodes.Count = 0 Then
                        tmpData = CType(.Tag, clsIPData)
                        If tmpData.Host.ToLower.Contains(txtSearch.Text.ToLower) Then
                            If Not tlvIP.Nodes.Item(1).IsExpanded Then
                                tlvIP.Nodes.Item(1).Expand()
                            End If
                            If Not .IsExpanded Then
                                .Expand()
                            End If
                            .Selected = True
                        End If
                    Else
                        Dim Node2 As WinControls.ListView.TreeListNode
                        For Each Node2 In Node.Nodes
                            With Node2
                                tmpData = CType(.Tag, clsIPData)
                                If tmpData.Host.ToLower.Contains(txtSearch.Text.ToLower) Then
                                    If Not tlvIP.Nodes.Item(1).IsExpanded Then
                                        tlvIP.Nodes.Item(1).Expand()
                                    End If
                                    If Not .IsExpanded Then
                                        .Expand()
                                    End If
                                    .Selected = True
                                End If
                            End With
                        Next
                    End If
                End With
            Next
            tlvIP.Focus()

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub


    ''' <summary>
    ''' Highlights every entry under Anlagen whose IP contains Data.IP and whose host contains
    ''' Data.HostName, ignoring case. Both are substring tests, so an IP ending in .1 also matches
    ''' one ending in .12. Each node's old BackColor is buffered before it turns yellow.
    ''' NodeSetLastColor restores it when the UDP list selection changes.
    ''' </summary>
    Public Sub SelectIPItem(ByVal Data As clsUDPData)
        Try
            Dim Node As WinControls.ListView.TreeListNode
            Dim tmpData As clsIPData


            For Each Node In tlvIP.Nodes.Item(1).Nodes
                With Node
                    If Node.Nodes.Count = 0 Then
                        tmpData = CType(.Tag, clsIPData)
                        If tmpData.IP.Contains(Data.IP) And tmpData.Host.ToLower.Contains(Data.HostName.ToLower) Then
                            If Not tlvIP.Nodes.Item(1).IsExpanded Then
                                tlvIP.Nodes.Item(1).Expand()
                            End If
                            If Not .IsExpanded Then
                                .Expand()
                            End If
                            BufferForColor_Node.Add(Node)
                            BufferForColor_Color.Add(Node.BackColor)
                            .BackColor = Color.Yellow
                            tlvIP.EnsureVisible = True
                        End If
                    Else
                        Dim Node2 As WinControls.ListView.TreeListNode
                        For Each Node2 In Node.Nodes
                            With Node2
                                tmpData = CType(.Tag, clsIPData)
                                If tmpData.IP.Contains(Data.IP) And tmpData.Host.ToLower.Contains(Data.HostName.ToLower) Then
                                    If Not tlvIP.Nodes.Item(1).IsExpanded Then
                                        tlvIP.Nodes.Item(1).Expand()
                                    End If
                                    If Not .IsExpanded Then
                                        .Expand()
                                    End If
                                    BufferForColor_Node.Add(Node2)
                                    BufferForColor_Color.Add(Node2.BackColor)
                                    .BackColor = Color.Yellow
                                    tlvIP.EnsureVisible = True
                                End If
                            End With
                        Next
                    End If
                End With
            Next


        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Both view buttons share this handler and act as a radio pair. Unchecking the other button
    ''' fires the handler again with Checked False, which does nothing, so each switch fills the
    ''' tree once.
    ''' </summary>
    Private Sub ToolBarButton_ViewIP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolBarButton_ViewIP.CheckedChanged, ToolBarButton_ViewHost.CheckedChanged
        Try
            Select Case True
                Case sender Is ToolBarButton_ViewIP
                    If ToolBarButton_ViewIP.Checked Then
                        ToolBarButton_ViewHost.Checked = False
                        FillTreeView_FirstIP()
                    End If

                Case sender Is ToolBarButton_ViewHost
                    If ToolBarButton_ViewHost.Checked Then
                        ToolBarButton_ViewIP.Checked = False
                        FillTreeView_FirstHost()
                    End If

            End Select
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

#End Region

#Region "SearchButtons"


    Private Sub ToolbarButton_SearchDevices_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolbarButton_SearchHCPU.Click, ToolbarButton_SearchAll.Click, ToolbarButton_SearchDTA.Click, ToolbarButton_SearchLCPU.Click, ToolbarButton_SearchTools.Click
        Try
            Select Case True
                Case sender Is ToolbarButton_SearchTools 'DralaNix.Tools

                Case sender Is ToolbarButton_SearchHCPU  'HCPU

                Case sender Is ToolbarButton_SearchDTA

                Case sender Is ToolbarButton_SearchLCPU

                Case sender Is ToolbarButton_SearchAll

            End Select
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
#End Region

#Region "UpdList"
    Private Sub lstUDP_RetrieveVirtualItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles lstIP_UDP.RetrieveVirtualItem
        Try

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    Private Sub lstUDP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstIP_UDP.DoubleClick
        Try
            If lstIP_UDP.SelectedIndices.Count <> 0 Then
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    Private Sub lstUDP_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstIP_UDP.SelectedIndexChanged
        Try
            ' Undoes the previous SelectIPItem highlight first, so only the highlight for the new
            ' selection can remain.
            NodeSetLastColor()
            If lstIP_UDP.SelectedIndices.Count <> 0 Then
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Restores each buffered node to its saved colour by matching index, then empties both lists
    ''' so a later call does not repaint them.
    ''' </summary>
    Private Sub NodeSetLastColor()
        If BufferForColor_Node.Count <> 0 Then
            Dim i As Integer
            For i = 0 To BufferForColor_Node.Count - 1
                BufferForColor_Node.Item(i).BackColor = BufferForColor_Color.Item(i)
            Next
            BufferForColor_Node.Clear()
            BufferForColor_Color.Clear()
        End If
    End Sub
#End Region

End Class
