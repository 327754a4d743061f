Public Class fclsUpdate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub lnkUpdate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkUpdate.LinkClicked
        lnkUpdate.LinkVisited = True

        OpenDocument("http://www.nuvotechnologies.com/prozone.htm")
    End Sub

    Private Sub fclsUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LinkArea counts characters of the designer text, here the 16 of "NorlaNor ProZone"
        ' starting at index 121, so editing that text shifts which words form the link.
        lnkUpdate.LinkArea = New LinkArea(121, 16)
    End Sub
End Class
