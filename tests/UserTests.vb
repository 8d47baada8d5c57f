''' <summary>
''' Checks the fUser login picker. Two clsIPData records for one IP are shown sorted by name under a
''' title holding the IP, with the first row in DarkSeaGreen. OK with nothing selected keeps the
''' form open. Choosing zeta, the second row after sorting, closes it with OK and returns the same
''' object as Data(0). The form is left undisposed afterwards.
''' </summary>
Public Class UserTests
    <Fact>
    Public Sub PickerSortsMarksAndReturnsTheChosenLogin()
        TestEnv.Init()
        Dim Data As New List(Of clsIPData)
        For Each s As String In {"127.0.0.5|zeta|root|1", "127.0.0.5|alpha|admin|2"}
            Dim d As New clsIPData
            d.SetAll(s)
            Data.Add(d)
        Next
        Dim u As fUser = IPUser
        u.FormInit(Nothing, Data)
        Assert.Equal("127.0.0.5", u.Text)
        Assert.Equal(DialogResult.OK, ShowModal(u, Sub(f)
                                                       Dim lv As ListView = FindControl(Of ListView)(f, "ListView1")
                                                       Dim OK As Button = FindControl(Of Button)(f, "btn_OK")
                                                       Assert.Equal({"alpha", "zeta"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                                       Assert.Equal(Color.DarkSeaGreen, lv.Items(0).BackColor)
                                                       Assert.NotEqual(Color.DarkSeaGreen, lv.Items(1).BackColor)
                                                       OK.PerformClick()
                                                       Assert.Equal(DialogResult.None, f.DialogResult)
                                                       lv.Items(1).Selected = True
                                                       OK.PerformClick()
                                                   End Sub))
        Assert.False(u.IsDisposed)
        Assert.Same(Data(0), u.ReturnData)
    End Sub
End Class
