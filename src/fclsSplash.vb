''' <summary>
''' Shows a splash/about form whose fixed text label and optional hardware label are both reparented
''' onto the splash picture at load. When the public flag boolCheckHardware is True, loading tries
''' to open each of two devices in turn, adds a line with its version for each one that opens, and
''' closes it again. The flag must be set before the form loads, since Load reads it only once.
''' </summary>
Public Class fclsSplash

    Public boolCheckHardware As Boolean = False

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub fclsSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Making the picture box the label's parent draws the label inside the picture rather than
        ' on the form behind it.
        lblTransparent.Parent = picSplash
        ' The version is assembled from two formatted numbers: "#0" on 1 gives "1" and "00" on 71
        ' gives "71", so the text reads "Version 1.71".
        lblTransparent.Text = "Concerto Configurator" & vbCrLf & vbCrLf & "Version " & (1).ToString("#0") & "." & (71).ToString("00") & vbCrLf & "Copyright 2006" & vbCrLf & vbCrLf & "NorlaNor Technologies LLC" & vbCrLf & "100 Example Road" & vbCrLf & "Anytown, Ohio 00000" & vbCrLf & "USA" & vbCrLf & vbCrLf & "http://www.vendor.example" & vbCrLf & vbCrLf & "Sales:" & vbCrLf & "    salessupport@vendor.example" & vbCrLf & "    (555) 010-0100" & vbCrLf & "    (555) 010-0200 x222" & vbCrLf & "International Sales:" & vbCrLf & "    internationalsales@vendor.example" & vbCrLf & "    +1-555-010-0100 x227" & vbCrLf & vbCrLf & "Tech Support:" & vbCrLf & "    techsupport@vendor.example" & vbCrLf & "    (555) 010-0100 x529" & vbCrLf & "    (555) 010-0200 x529"

        lblHardware.Parent = picSplash
        lblHardware.Text = ""
        ' With the flag left at its default False, the hardware label stays empty.
        If boolCheckHardware Then
            'Display hardware versions
            Dim hardwareConcerto As New clsConcerto
            ' Only when Open returns True is the version read and the device closed. A device that
            ' fails to open adds nothing.
            If hardwareConcerto.Open Then
                lblHardware.Text = "Hardware Information" & vbCrLf & "  Concerto " & hardwareConcerto.Version & vbCrLf
                hardwareConcerto.Close()
            End If
            Dim hardwareIrCaptureBoard As New clsIRCaptureBoard
            If hardwareIrCaptureBoard.Open Then
                ' The heading is written here only if the first device did not already add it, so
                ' either device alone still gets one heading.
                If lblHardware.Text = "" Then lblHardware.Text = "Hardware Information" & vbCrLf
                lblHardware.Text &= "  Learning Station " & hardwareIrCaptureBoard.Version
                hardwareIrCaptureBoard.Close()
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
