Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing


Partial Public Class fclsMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the controller name (the form caption), then a numbered table of 20 zones and one of
    ''' 6 sources, all on a single page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        ' All three fonts are 12-point monospace and differ only in style, so fontHeading's height
        ' serves as the line step for every row.
        Dim fontText As New System.Drawing.Font(FontFamily.GenericMonospace, 12)
        Dim fontBold As New System.Drawing.Font(fontText, FontStyle.Bold)
        Dim fontHeading As New System.Drawing.Font(fontText, FontStyle.Underline Or FontStyle.Bold)

        Dim lines As Single = ev.MarginBounds.Top
        Dim stext As String

        Dim x As Single = ev.MarginBounds.Top
        Dim sizef As SizeF

        'Display Controller Name
        stext = Me.Text
        sizef = ev.Graphics.MeasureString(stext, fontBold)
        ev.Graphics.DrawString(stext, fontBold, _
            System.Drawing.Brushes.Black, (ev.PageBounds.Width - sizef.Width) / 2, lines, New StringFormat())

        'Advance to next line
        lines += (fontHeading.GetHeight(ev.Graphics) * 2)

        'Print Zone Headers
        sizef = ev.Graphics.MeasureString("XX XXXXXXXXXXXXXXXXXXXX", fontHeading)
        ' Centers a 24-character template of a 2-digit number, a space and 20 name characters, so
        ' the block is centered by width rather than by the actual names. Longer names run past
        ' its right edge.
        x = (ev.PageBounds.Width - sizef.Width) / 2
        sizef = ev.Graphics.MeasureString("XX ", fontHeading)
        ' The name column starts after "XX " so two-digit numbers never overlap the names.
        Dim sngNameX As Single = x + sizef.Width
        ev.Graphics.DrawString("# ", fontHeading, Brushes.Black, x, lines, New StringFormat)
        ev.Graphics.DrawString("Zone Description", fontHeading, Brushes.Black, sngNameX, lines, New StringFormat)

        'Advance to next line
        lines += fontHeading.GetHeight(ev.Graphics)

        Dim intLoop As Integer

        ' Rows 1 to 20 read objZones(0) to objZones(19). A zone with an empty description prints
        ' its number only but still takes a line.
        For intLoop = 1 To 20
            'Print Zone Data
            stext = intLoop.ToString
            ev.Graphics.DrawString(stext, fontBold, Brushes.Black, x, lines, New StringFormat)
            If g_objConfigData.objZones(intLoop - 1).strDescription <> "" Then
                ev.Graphics.DrawString(g_objConfigData.objZones(intLoop - 1).strDescription, fontText, Brushes.Black, sngNameX, lines, New StringFormat)
            End If
            'Advance to next line
            lines += fontHeading.GetHeight(ev.Graphics)
        Next

        'Advance to next line
        lines += (fontHeading.GetHeight(ev.Graphics) * 2)

        'Print Source Headers
        sizef = ev.Graphics.MeasureString("XX XXXXXXXXXXXXXXXXXXXX", fontHeading)
        ' Uses the same template as the zone table so both tables share the same column positions.
        x = (ev.PageBounds.Width - sizef.Width) / 2
        sizef = ev.Graphics.MeasureString("XX ", fontHeading)
        sngNameX = x + sizef.Width
        ev.Graphics.DrawString("# ", fontHeading, Brushes.Black, x, lines, New StringFormat)
        ev.Graphics.DrawString("Source Description ", fontHeading, Brushes.Black, sngNameX, lines, New StringFormat)

        'Advance to next line
        lines += fontHeading.GetHeight(ev.Graphics)

        ' Rows 1 to 6 read objSources(0) to objSources(5). Undefined sources print their number
        ' only.
        For intLoop = 1 To 6
            'Print Source Data
            stext = intLoop.ToString
            ev.Graphics.DrawString(stext, fontBold, Brushes.Black, x, lines, New StringFormat)
            If g_objConfigData.objSources(intLoop - 1).boolDefined Then
                ev.Graphics.DrawString(g_objConfigData.objSources(intLoop - 1).strName, fontText, Brushes.Black, sngNameX, lines, New StringFormat)
            End If
            'Advance to next line
            lines += fontHeading.GetHeight(ev.Graphics)
        Next

        ' Everything goes on one page. Rows below the bottom margin are not carried to another
        ' page.
        ev.HasMorePages = False
        fontText.Dispose()
        fontBold.Dispose()
        fontHeading.Dispose()

    End Sub

    Private Sub mnuHelpInstallation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpInstallation.Click

        Dim strFilename As String   'Filename and Path
        Dim objError As Exception

        'Qualify File with proper path
        strFilename = "NorlaNor Concerto Manual.pdf"
        QualifyFileName(strFilename, g_intFileType.Documentation)

        ' OpenDocument opens the PDF with the application associated with its file type.
        Try
            'Attempt to launch the associated application
            OpenDocument(strFilename)
        Catch objError
            'Error -> Cannot find document
            MessageBox.Show("Unable to open Installation Manual", "Concerto Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' After one failure the menu item stays disabled for the life of this form.
            mnuHelpInstallation.Enabled = False     'Disable further attempts
        End Try
    End Sub

    Private Sub mnuHelpSerialInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpSerialInterface.Click

        Dim strFilename As String   'Filename and Path
        Dim objError As Exception

        'Qualify File with proper path
        strFilename = "NorlaNor Concerto Control IDD.pdf"
        QualifyFileName(strFilename, g_intFileType.Documentation)

        Try
            'Attempt to launch the associated application
            OpenDocument(strFilename)
        Catch objError
            'Error -> Cannot find document
            MessageBox.Show("Unable to open Serial Interface Manual", "Concerto Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
            mnuHelpSerialInterface.Enabled = False     'Disable further attempts
        End Try
    End Sub
End Class
