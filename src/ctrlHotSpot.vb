Public Class ctrlHotSpot

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' A transparent BackColor is accepted only after this style is set.
        Me.BackColor = Color.Transparent
        Me.Cursor = Cursors.Hand

    End Sub

End Class
