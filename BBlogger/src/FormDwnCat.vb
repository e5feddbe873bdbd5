''' <summary>
''' Fills six link labels on load with one localized template, substituting a tool name and version
''' into each, and swaps a label's text for a localized notice. Each link's click handler reads its
''' own resource key and starts that value as a process, passing the tool name as the argument
''' string. The handlers share no state with the load code beyond lookups through BBL.
''' </summary>
Public Class FormDwnCat
    Private Sub FormDwnCat_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        linkCatBkt.Text = BBL.GetResource("CatVersione").Replace("%s1", "CatBkt").Replace("%s2", "1.1.6.2")
        linkDxCommander.Text = BBL.GetResource("CatVersione").Replace("%s1", "DX Commander").Replace("%s2", "16.0.3")
        linkIc7000Bkt.Text = BBL.GetResource("CatVersione").Replace("%s1", "IC7000BKT").Replace("%s2", "1.31.2")
        linkIc706Bkt.Text = BBL.GetResource("CatVersione").Replace("%s1", "IC706_BKT").Replace("%s2", "4.21.2")
        linkIc7100Bkt.Text = BBL.GetResource("CatVersione").Replace("%s1", "IC7100BKT").Replace("%s2", "1.13.2")
        linkIc7300Bkt.Text = BBL.GetResource("CatVersione").Replace("%s1", "IC7300BKT").Replace("%s2", "1.2.3")

        ' Replaces the designer's placeholder text "Label1" at load.
        Label1.Text = BBL.GetResource("CatAvvertenza")

    End Sub

    Private Sub linkCatBkt_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkCatBkt.LinkClicked
        ' The resource value is started as the process target. If Process.Start fails, its
        ' exception is not caught here.
        Process.Start(BBL.GetResource("CatBktLink"), "CatBkt")
    End Sub

    Private Sub linkIc706Bkt_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkIc706Bkt.LinkClicked
        Process.Start(BBL.GetResource("Ic706BktLink"), "IC706_BKT")
    End Sub
    Private Sub linkIc7000Bkt_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkIc7000Bkt.LinkClicked
        Process.Start(BBL.GetResource("Ic7000BktLink"), "IC7000BKT")

    End Sub

    Private Sub linkIc7100Bkt_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkIc7100Bkt.LinkClicked
        Process.Start(BBL.GetResource("Ic7100BktLink"), "IC7100BKT")
    End Sub
    Private Sub linkIc7300Bkt_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkIc7300Bkt.LinkClicked
        Process.Start(BBL.GetResource("Ic7300BktLink"), "IC7300BKT")
    End Sub
    Private Sub linkDxCommander_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkDxCommander.LinkClicked
        ' Unlike the other names, "DX Commander" contains a space, so a target splitting its
        ' arguments gets two words.
        Process.Start(BBL.GetResource("DxCommanderLink"), "DX Commander")
    End Sub
End Class
