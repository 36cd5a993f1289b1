Module common

#Region "Globals Variables and public values"
    Public strSubFile As String  'Holds the path and file name of the current Sub Title file
    Public frmMn As New frmMain
    Public ReadOnly strSettingsFile As String = "settings.xml"
    Public dtblSubs As DataTable
#End Region

#Region "Colour Theme and Sub Title"
    Public g_BackColour As Color = New Color
    Public g_ForeColour As Color = New Color
    Public g_FontColour As Color = New Color
    Private g_FoundSettingFile As Boolean = False
    Public strCurSubTitle As String
    Public objTextBox As System.Windows.Forms.TextBox
    Public intCurIndex As Integer
    Public g_Transparency As Integer
#End Region

#Region "Subs"
    <STAThread()>
    Public Sub Main()
        LoadSettings()
        Application.EnableVisualStyles()

        Application.Run(frmMn)
    End Sub
#End Region

#Region "Load/Save Settings and Colours"
    Public Sub LoadSettings()
        'Read in the settings and get the applied colour
        Dim strFullPathSettingsFile As String = Application.StartupPath & "\" & strSettingsFile
        Dim xmlSetFile As New System.Xml.XmlTextReader(strFullPathSettingsFile)
        xmlSetFile.XmlResolver = Nothing
        Dim strVal As String
        Try
            ' Only the attributes of the first node read are examined, so the colour attributes
            ' must sit on that node. A missing file or bad XML throws here, and the Catch leaves
            ' g_FoundSettingFile False.
            xmlSetFile.Read()       'Read the node
            xmlSetFile.MoveToElement() 'Move to element

            While xmlSetFile.MoveToNextAttribute
                If xmlSetFile.HasAttributes = True Then
                    If xmlSetFile.Name = "BackColour" Then
                        strVal = xmlSetFile.Value
                        ' The value is one 32-bit ARGB integer. For example, -16777216 is
                        ' 0xFF000000, which is opaque black.
                        g_BackColour = Color.FromArgb(CInt(strVal))
                    ElseIf xmlSetFile.Name = "ForeColour" Then
                        strVal = xmlSetFile.Value
                        g_ForeColour = Color.FromArgb(CInt(strVal))
                    ElseIf xmlSetFile.Name = "FontColour" Then
                        strVal = xmlSetFile.Value
                        g_FontColour = Color.FromArgb(CInt(strVal))
                    End If
                End If
            End While
            xmlSetFile.Close() 'Close the file
            ' This is reached only if every attribute parsed. A bad value throws and leaves the
            ' colours set so far in place.
            g_FoundSettingFile = True
        Catch ex As Exception
            'Couldn't find the settings file
            xmlSetFile.Close()
            g_FoundSettingFile = False
        End Try
    End Sub

    Public Sub SaveSettings()
        'Write the colours as attributes of one element, with nothing before it, as LoadSettings
        'reads only the first node
        Dim strFullPathSettingsFile As String = Application.StartupPath & "\" & strSettingsFile
        Dim xmlSetFile As New System.Xml.XmlTextWriter(strFullPathSettingsFile, Nothing)
        xmlSetFile.WriteStartElement("Settings")
        xmlSetFile.WriteAttributeString("BackColour", g_BackColour.ToArgb())
        xmlSetFile.WriteAttributeString("ForeColour", g_ForeColour.ToArgb())
        xmlSetFile.WriteAttributeString("FontColour", g_FontColour.ToArgb())
        xmlSetFile.WriteEndElement()
        xmlSetFile.Close() 'Close the file
        g_FoundSettingFile = True
    End Sub

    Public Sub ApplyTheme(ByRef frm As Form)
        'Loop through all the controls on a form and apply the colour theme(s)
        If g_FoundSettingFile = False Then
            'Couldn't find any settings, default to black and white
            g_BackColour = Color.Black
            g_ForeColour = Color.White
        End If
        frm.BackColor = g_BackColour
        frm.ForeColor = g_ForeColour
        Dim ctrl As Object
        ' Only direct children of the form are themed. Controls inside panels or group boxes keep
        ' their colours.
        For Each ctrl In frm.Controls
            If TypeOf ctrl Is TextBox Then
                CType(ctrl, TextBox).BackColor = g_BackColour
                CType(ctrl, TextBox).ForeColor = g_ForeColour
            End If
            If TypeOf ctrl Is Button Then
                CType(ctrl, Button).BackColor = g_BackColour
                CType(ctrl, Button).ForeColor = g_ForeColour
            End If
            If TypeOf ctrl Is Label Then
                CType(ctrl, Label).ForeColor = g_ForeColour
                CType(ctrl, Label).BackColor = g_BackColour
            End If
        Next
        frm.Update()
    End Sub
#End Region

End Module
