' A settings dialog that loads shared program settings into its controls and, on OK, copies them
' back, runs feetconversion, mirrors them onto frmMain's matching controls and saves them as an
' XML file at the path in setup1. FormClosing runs after both OK and Cancel. It copies the
' disclaimer, corner and font fields back, so those four settings are stored even when the dialog
' is cancelled.
Imports System.Xml
Imports System.Text

Public Class FormSetup
    ''' <summary>
    ''' Only closes the form, but FormClosing still runs, so the disclaimer, corner and font values
    ''' are kept.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click


        Me.Close()
    End Sub
    ''' <summary>
    ''' Val returns 0 for text that is not numeric, so a blank or invalid size box stores a font
    ''' size of 0.
    ''' </summary>
    Private Sub FormSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        disclaimertext = TextBoxDisclaimer.Text
        disclaimer = CheckBoxDisclaimer.Checked
        corners = CheckBoxCorners.Checked
        DefaultFontname = TextBoxFontname.Text
        DefaultFontsize = Val(TextBoxFontsize.Text)



    End Sub
    ''' <summary>
    ''' Items must be added before any SelectedIndex is set, or the index is out of range. The
    ''' stored indexes must stay within the lists: Labels 0–3, Coursetable 0–2, metrics 0–4.
    ''' </summary>
    Private Sub FormSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBoxMetrics.Items.Add("Feet")
        ComboBoxMetrics.Items.Add("Meters")
        ComboBoxMetrics.Items.Add("Chains/Links")
        ComboBoxMetrics.Items.Add("Varas")
        ComboBoxMetrics.Items.Add("Rods/Perches")
        ComboBoxLabels.Items.Add("Numbered course labels")
        ComboBoxLabels.Items.Add("Text-only course cabels")
        ComboBoxLabels.Items.Add("Numbers-only course labels")
        ComboBoxLabels.Items.Add("None")
        ComboBoxLabels.SelectedIndex = Labels
        ComboBoxRef.Items.Add("Reference list: Bottom")
        ComboBoxRef.Items.Add("Reference list: Right side")
        ComboBoxRef.Items.Add("Reference list: None")
        ' This default of 0 is overwritten by the saved Coursetable further down.
        ComboBoxRef.SelectedIndex = 0
        ' A blank or whitespace-only disclaimer is replaced before it is shown, so the text box
        ' never opens empty.
        If disclaimertext.Trim = "" Then disclaimertext = "Errors and Omissions Excepted"


        CheckBoxPromptScale.Checked = promptScale
        CheckBoxThickLines.Checked = ThickLines
        CheckBoxAzimuth.Checked = Azimuth
        ComboBoxRef.SelectedIndex = Coursetable
        ComboBoxLabels.SelectedIndex = Labels



        CheckBoxShowAcres.Checked = ShowAcres
        CheckBoxShowScale.Checked = ShowScale
        CheckBoxCorners.Checked = corners
        TextBoxFontname.Text = DefaultFontname
        TextBoxFontsize.Text = DefaultFontsize
        CheckBoxDisclaimer.Checked = disclaimer
        ComboBoxMetrics.SelectedIndex = metrics
        TextBoxFontname.Text = DefaultFontname
        TextBoxFontsize.Text = DefaultFontsize

        TextBoxDisclaimer.Text = disclaimertext

    End Sub

    ''' <summary>
    ''' The shared variables are updated first, because both frmMain and the XML file are filled
    ''' from them rather than from this form's controls.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        promptScale = CheckBoxPromptScale.Checked
        Azimuth = CheckBoxAzimuth.Checked
        Coursetable = ComboBoxRef.SelectedIndex
        Labels = ComboBoxLabels.SelectedIndex
        ShowAcres = CheckBoxShowAcres.Checked
        ShowScale = CheckBoxShowScale.Checked
        corners = CheckBoxCorners.Checked

        ThickLines = CheckBoxThickLines.Checked

        DefaultFontname = TextBoxFontname.Text
        DefaultFontsize = Val(TextBoxFontsize.Text)
        metrics = ComboBoxMetrics.SelectedIndex
        metrics_str = ComboBoxMetrics.SelectedItem


        disclaimer = CheckBoxDisclaimer.Checked
        disclaimertext = TextBoxDisclaimer.Text

        promptScale = CheckBoxPromptScale.Checked

        ' Called only after metrics and metrics_str hold the newly chosen unit.
        feetconversion()

        frmMain.CheckBoxPromptScale.Checked = promptScale
        frmMain.CheckBoxAzimuth.Checked = Azimuth
        frmMain.ComboBoxRef.SelectedIndex = Coursetable
        frmMain.ComboBoxLabels.SelectedIndex = Labels
        frmMain.CheckBoxShowAcres.Checked = ShowAcres
        frmMain.CheckBoxShowScale.Checked = ShowScale
        frmMain.ComboBoxMetrics.SelectedIndex = metrics
        frmMain.CheckBoxThickLines.Checked = ThickLines

        ' Opening the writer on setup1 replaces any existing file. Each WriteString argument is
        ' converted to text, so Booleans are saved as "True" or "False" and indexes as digits; for
        ' example, metrics = 2 becomes <Metrics>2</Metrics>.
        Dim x As Xml.XmlTextWriter = New XmlTextWriter(setup1, System.Text.Encoding.UTF8)

        x.WriteStartDocument()
        x.WriteStartElement("Setup")
        x.WriteStartElement("PromptScale")
        x.WriteString(promptScale)
        x.WriteEndElement()

        x.WriteStartElement("Azimuth")
        x.WriteString(Azimuth)
        x.WriteEndElement()

        x.WriteStartElement("ShowAcres")
        x.WriteString(ShowAcres)
        x.WriteEndElement()

        x.WriteStartElement("ShowScale")
        x.WriteString(ShowScale)
        x.WriteEndElement()

        x.WriteStartElement("CourseTable")
        x.WriteString(Coursetable)
        x.WriteEndElement()

        x.WriteStartElement("ThickLines")
        x.WriteString(ThickLines)
        x.WriteEndElement()

        x.WriteStartElement("Disclaimer")
        x.WriteString(disclaimer)
        x.WriteEndElement()

        x.WriteStartElement("DisclaimerText")
        x.WriteString(disclaimertext)
        x.WriteEndElement()

        x.WriteStartElement("Corners")
        x.WriteString(corners)
        x.WriteEndElement()

        x.WriteStartElement("Labels")
        x.WriteString(Labels)
        x.WriteEndElement()

        x.WriteStartElement("FontName")
        x.WriteString(DefaultFontname)
        x.WriteEndElement()

        x.WriteStartElement("FontSize")
        x.WriteString(DefaultFontsize)
        x.WriteEndElement()

        ' metrics_str is not saved, only the index.
        x.WriteStartElement("Metrics")
        x.WriteString(metrics)
        x.WriteEndElement()

        ' Closes the Setup root element, which holds one child per setting.
        x.WriteEndElement()
        x.WriteEndDocument()

        ' Flush and Close must run before the form closes, or the file may be left incomplete.
        x.Flush()
        x.Close()

        Me.Close()
    End Sub

    Private Sub ButtonFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Takes the current name and size boxes as the dialog's starting font and copies the chosen
    ''' font back into both boxes and the defaults.
    ''' </summary>
    Private Sub ButtonFont_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFont.Click
        Try
            ' A size that is not a positive number opens the dialog on its own font. Any failure in
            ' the dialog is ignored and leaves both fields as they were.
            Dim newfont As Font = FontDialog1.Font
            If IsNumeric(TextBoxFontsize.Text) AndAlso CSng(TextBoxFontsize.Text) > 0 Then newfont = New Font(TextBoxFontname.Text, CSng(TextBoxFontsize.Text))
            FontDialog1.Font = newfont
            If FontDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                newfont = FontDialog1.Font
                TextBoxFontname.Text = newfont.Name
                TextBoxFontsize.Text = newfont.Size
                ' Sizes above 13 are capped in the text box only. For example, picking 14.25 shows
                ' "13" while DefaultFontsize holds 14.25 until FormClosing reads the box back and
                ' stores 13.
                If TextBoxFontsize.Text > 13 Then TextBoxFontsize.Text = "13"
                DefaultFontname = newfont.Name
                DefaultFontsize = newfont.Size
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
