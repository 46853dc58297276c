Imports PayrollMng

Public Class StartTests
    Public Sub New()
        FreshDatabase()
    End Sub

    <Fact>
    Public Sub MainWindowOpensEveryWindowOfItsMenu()
        Dim main As New MDIParent1
        main.Show()
        Assert.Equal("Cyretia - Payroll Management - V20A", main.Text)
        Dim items As New List(Of ToolStripMenuItem)
        For Each top As ToolStripMenuItem In main.MenuStrip1.Items
            items.Add(top)
            ' Only the top items and their direct menu-item children are collected; separators and
            ' other non-menu items are skipped.
            For Each child As ToolStripItem In top.DropDownItems
                If TypeOf child Is ToolStripMenuItem Then items.Add(child)
            Next
        Next
        Assert.Equal({"Main", "EmpDetEntry", "Salary", "Form T1", "PF Details", "ESI Details", "PT Details", "Bonus", "Reports", "E&xit", "zForm"}, main.MenuStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
        For Each item As ToolStripMenuItem In items
            ' Exit is skipped so the main window stays open, and items with drop-downs are skipped
            ' because only leaf items are clicked.
            If item.Text = "E&xit" OrElse item.DropDownItems.Count > 0 Then Continue For
            item.PerformClick()
        Next
        ' The leaf items together open 24 child windows.
        Assert.Equal(24, main.MdiChildren.Length)
        ' The test form opens visible but outside the main window.
        Assert.True(PayrollMng.My.MyProject.Forms.zzTestForm.Visible)
        Assert.Null(PayrollMng.My.MyProject.Forms.zzTestForm.MdiParent)
        ' No item may raise a message.
        Assert.Empty(Messages)
        main.Close()
    End Sub
End Class
