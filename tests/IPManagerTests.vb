' Drives the IP manager dialog over a four-entry list file. It covers choosing an entry in the IP
' view and in the host view, deleting an entry and confirming, and searching hosts. The
' constructor writes the file and reloads it into the shared colIPsUsed, so each test starts from
' the same records. Entries reads the saved entries under the second root node, and Pick selects
' one by node text and presses OK.
Imports DralaNix.Lib.LibProp
Imports WinControls.ListView

Public Class IPManagerTests
    Private ReadOnly ListFile As String

    Public Sub New()
        TestEnv.Init()
        ListFile = WriteData("iplist.txt", "127.0.0.3|gamma|root|pw", "127.0.0.1|alpha|admin|", "127.0.0.2|beta|root|x", "127.0.0.4|alphabet||")
        colIPsUsed.Clear()
        LoadIPList(colIPsUsed)
    End Sub

    Private Shared Function Entries(ByVal f As Form) As List(Of TreeListNode)
        ' Nodes(1) holds the entries from the list file. Nodes(0) is a separate branch, whose
        ' entry the delete test expects to survive the Delete key.
        Return FindControl(Of TreeListView)(f, "tlvIP").Nodes(1).Nodes.ToList()
    End Function

    Private Shared Function Pick(ByVal f As Form, ByVal Text As String) As DialogResult
        Entries(f).First(Function(n) n.Text = Text).Selected = True
        FindItem(f, "ToolBarButton_OK").PerformClick()
        Return f.DialogResult
    End Function

    <Fact>
    Public Sub EachViewReturnsTheChosenEntry()
        ' DialogShowIP decides whether nodes are labelled by IP or by host. The file lists 3, 1,
        ' 2, 4, yet the IP view shows them in numeric order.
        DialogShowIP = True
        Dim Firsts As List(Of String) = Nothing
        Assert.Equal(DialogResult.OK, ShowModal(IPManager, Function(f)
                                                              Firsts = Entries(f).Select(Function(n) n.Text).ToList()
                                                              Return Pick(f, "127.0.0.2")
                                                          End Function))
        Assert.Equal({"127.0.0.1", "127.0.0.2", "127.0.0.3", "127.0.0.4"}, Firsts)
        Assert.Equal("beta", ReturnIPData.Host)

        DialogShowIP = False
        Assert.Equal(DialogResult.OK, ShowModal(IPManager, Function(f) Pick(f, "gamma")))
        Assert.Equal("127.0.0.3", ReturnIPData.IP)
        Assert.Equal("pw", ReturnIPData.Pwd)
    End Sub

    <Fact>
    Public Sub DeletingAndOkRemovesTheEntryFromTheFile()
        DialogShowIP = False
        Dim OkAfterDelete As Boolean, FactoryKept As Boolean
        ShowModal(IPManager, Sub(f)
                                 Dim tlv As TreeListView = FindControl(Of TreeListView)(f, "tlvIP")
                                 tlv.Nodes(0).Nodes(0).Selected = True
                                 ' OnKeyUp is protected, so reflection sends the Delete key to the
                                 ' tree. The single entry under Nodes(0) must still be there
                                 ' afterwards.
                                 GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tlv, {New KeyEventArgs(Keys.Delete)})
                                 FactoryKept = tlv.Nodes(0).Nodes.Count = 1
                                 Entries(f).First(Function(n) n.Text = "alpha").Selected = True
                                 ' The toolbar delete removes alpha and disables OK until another
                                 ' entry is selected. Picking beta then confirms, which leaves
                                 ' three lines in the file and three records in colIPsUsed.
                                 FindItem(f, "ToolBarButton_Delete").PerformClick()
                                 Assert.DoesNotContain(Entries(f), Function(n) n.Text = "alpha")
                                 OkAfterDelete = FindItem(f, "ToolBarButton_OK").Enabled
                                 Pick(f, "beta")
                             End Sub)
        Assert.False(OkAfterDelete)
        Assert.True(FactoryKept)
        Assert.Equal("beta", ReturnIPData.Host)
        Dim Lines As String() = IO.File.ReadAllLines(ListFile)
        Assert.Equal(3, Lines.Length)
        Assert.DoesNotContain(Lines, Function(l) l.Contains("|alpha|"))
        Assert.Equal(3, colIPsUsed.Count)
    End Sub

    <Fact>
    Public Sub SearchSelectsTheMatchingHosts()
        DialogShowIP = False
        Dim Selected As List(Of String) = Nothing
        ShowModal(IPManager, Sub(f)
                                 ' Search ignores case and matches parts of names, so ALPHA
                                 ' selects both alpha and alphabet. Cancel then closes the dialog.
                                 CType(FindItem(f, "txtSearch"), ToolStripTextBox).Text = "ALPHA"
                                 FindItem(f, "ToolBarButton_Search").PerformClick()
                                 Selected = FindControl(Of TreeListView)(f, "tlvIP").SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
                                 FindItem(f, "ToolBarButton_Cancel").PerformClick()
                             End Sub)
        ' The order of the selection is not asserted, hence the sort.
        Assert.Equal({"alpha", "alphabet"}, Selected.OrderBy(Function(s) s))
    End Sub
End Class
