Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Sign-in and the main menu, through the default instance of MDIParent1 as the program uses it.
Public Class StartTests

    ''' <summary>
    ''' The program's own default instance; the first access creates it.
    ''' </summary>
    Private Shared ReadOnly Property Main As MDIParent1
        Get
            Return ElreVan.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    Private Shared Function SignIn(user As String, password As String) As Loginfrm
        ' Resetting the label and clearing ds_userinfo means the checks see only this sign-in. A
        ' refused sign-in leaves both as set here.
        Main.UserID_lbl.Text = "0"
        ModelUser.ds_userinfo = Nothing
        Dim login As New Loginfrm
        login.UserTxt.Text = user
        login.PasswordTxt.Text = password
        login.Show()
        login.EntrarBtn.PerformClick()
        Return login
    End Function

    <Fact>
    Public Sub SeededUserSignsIn()
        SignIn("admin", "admin")
        Assert.Equal("1", Main.UserID_lbl.Text)
        Assert.Equal("admin@elrevan.local", Main.UserEmail_lbl.Text)
        Assert.Equal("127.0.0.1", Main.MDIStatus_lbl.Text)
        ' The first row of the first table holds the signed-in user's settings.
        Dim row = ModelUser.ds_userinfo.Tables(0).Rows(0)
        Assert.Equal(1, CInt(row("warehouse_id")))
        Assert.Equal("ZebraAlmacen", row("printer1").ToString())
        Assert.NotNull(row("warehouse_changestock"))
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Dim login = SignIn("admin", "wrong")
        Assert.Equal("0", Main.UserID_lbl.Text)
        Assert.Null(ModelUser.ds_userinfo)
        ' A refused sign-in leaves the login window open.
        Assert.False(login.IsDisposed)
    End Sub

    Private Shared Function HasClickHandler(item As ToolStripItem) As Boolean
        ' Reads the item's private event list through Component.Events, where Click handlers are
        ' stored under a static key.
        Dim events = CType(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(item), EventHandlerList)
        ' The key is looked up under either field name and whichever exists is used. An item
        ' matched by neither counts as having no handler.
        For Each name In {"EventClick", "ClickEvent"}
            Dim key = GetType(ToolStripItem).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
            If key IsNot Nothing AndAlso events(key.GetValue(Nothing)) IsNot Nothing Then Return True
        Next
        Return False
    End Function

    Private Shared Iterator Function Leaves(items As ToolStripItemCollection) As IEnumerable(Of ToolStripMenuItem)
        For Each item In items.OfType(Of ToolStripMenuItem)()
            ' Only items without a dropdown are returned, so a parent's own handler is never
            ' clicked.
            If item.DropDownItems.Count = 0 Then
                Yield item
            Else
                For Each child In Leaves(item.DropDownItems)
                    Yield child
                Next
            End If
        Next
    End Function

    <Fact>
    Public Sub EveryMenuItemWithAHandlerOpensAWindow()
        SignIn("admin", "admin")
        Dim main = StartTests.Main
        main.Show()
        Dim modalShown As Form = Nothing
        ' A modal window blocks PerformClick. The timer closes it from inside the modal loop and
        ' remembers it, and the check then accepts that as the opened window.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f In Application.OpenForms.OfType(Of Form)().Where(Function(x) x.Modal).ToList()
                                        modalShown = f
                                        f.Close()
                                    Next
                                End Sub
        closer.Start()

        Dim opened As Integer = 0
        For Each item In Leaves(main.MenuStrip.Items).Where(AddressOf HasClickHandler).ToList()
            modalShown = Nothing
            item.PerformClick()
            Application.DoEvents()
            Assert.True(main.MdiChildren.Length > 0 OrElse modalShown IsNot Nothing, item.Text & " opened no window")
            ' Children are closed after each item, so the next item's check starts with none open.
            For Each child In main.MdiChildren
                child.Close()
            Next
            opened += 1
        Next
        closer.Stop()
        ' Expects exactly 58 items with a Click handler, so adding or removing one changes this
        ' count.
        Assert.Equal(58, opened)
    End Sub
End Class
