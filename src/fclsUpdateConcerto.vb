Imports System.IO.Ports

Public Class fclsUpdateConcerto
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' With TopMost set and no control box, this status window stays above other windows and offers
    ''' no close button.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.TopMost = True
    End Sub

#End Region

    Private Sub fclsUpdateConcerto_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate

    End Sub
End Class
