' Menu handlers for this MDI parent form: one closes the form held by OBase.FormParent, four
' rearrange child windows through LayoutMdi, and one hides every child window.
Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

    Private Sub TSMI_Exit_Click(sender As Object, e As EventArgs) Handles TSMI_Exit.Click
        OBase.FormParent.Close()
    End Sub
    Private Sub CascadeToolStripMenuItem_Click(sender As Object, e As EventArgs)
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(sender As Object, e As EventArgs)
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(sender As Object, e As EventArgs)
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' Hide leaves each child form open and still listed in MdiChildren, so it can be shown
        ' again later.
        For Each ChildForm In MdiChildren
            ChildForm.Hide()
        Next
    End Sub


End Class
