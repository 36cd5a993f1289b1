''' <summary>
''' Lets the user pick a background and a foreground colour on a sample label and commit them as the
''' theme. Load shows the current global colours on lblSample. Each colour button opens cdlgColour
''' on the sample's current colour and changes the sample only when the dialog returns OK. Only
''' btnOK copies the sample's colours into g_BackColour and g_ForeColour, calls SaveSettings and
''' closes the form, while btnAbout opens AboutBox1 modally over it.
''' </summary>
Public Class frmOptions

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The sample shows the colours in use until new ones are chosen.
        lblSample.BackColor = g_BackColour
        lblSample.ForeColor = g_ForeColour
    End Sub

    Private Sub btnBackColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackColour.Click
        ' Starting the dialog on the sample's colour keeps that colour when the user confirms
        ' without picking another.
        cdlgColour.Color = lblSample.BackColor
        If cdlgColour.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lblSample.BackColor = cdlgColour.Color
        End If
    End Sub

    Private Sub btnForeColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForeColour.Click
        cdlgColour.Color = lblSample.ForeColor
        If cdlgColour.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lblSample.ForeColor = cdlgColour.Color
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The chosen colours become the theme and are saved for the next start.
        g_BackColour = lblSample.BackColor
        g_ForeColour = lblSample.ForeColor
        ' The globals are assigned before SaveSettings is called and the form is closed.
        Call SaveSettings()
        Me.Close()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim frmAbout As AboutBox1
        frmAbout = New AboutBox1
        frmAbout.ShowDialog(Me)
    End Sub
End Class
