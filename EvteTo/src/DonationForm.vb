' Shows a paged series of entries read from tips.xml in LogFolder, each with a title, body text
' and optional picture, and offers options that open donation pages. Load parses the file into
' SlideEntry objects in tips, then ShowTip clamps a position, sets the navigation buttons and
' saves the index, while UpdateTip fills the labels and picture and records TipNo. The next and
' previous buttons only shift TipNo and pass it back to ShowTip. The checkbox state is read from
' and written to the "Tips" settings section.
Imports System.Xml

Partial Class DonationForm

    ''' <summary>
    ''' Holds SlideEntry objects in file order; it stays Nothing until Load parses the file, so
    ''' ShowTip must not run before then.
    ''' </summary>
    Private tips As ArrayList
    ''' <summary>
    ''' Index of the entry on screen, written only by UpdateTip; the arrow handlers move it by one
    ''' and ShowTip pulls it back into range.
    ''' </summary>
    Private TipNo As Integer = 0

    Private Class SlideEntry
        Public Index As Integer = 0
        Public Title As String = String.Empty
        Public ImagePath As String = String.Empty
        Public Body As String = String.Empty
    End Class

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Me.Close()
        Catch
        End Try
    End Sub

    Private Sub DonationForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Stored on every close, so a checkbox cleared by reaching the last entry is saved as
            ' well.
            AppSettings.SetValue("Tips", "showontopup", CheckBox1.Checked)
        Catch
        End Try
    End Sub

    Private Sub DonationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            CheckBox1.Checked = AppSettings.GetBool("Tips", "showontopup", True)
            Dim TipSource As New XmlDocument
            ' With no resolver, external resources such as DTDs referenced by the file are not
            ' fetched.
            TipSource.XmlResolver = Nothing
            TipSource.Load(LogFolder & "tips.xml")
            tips = New ArrayList

            ' Each child of the document's second top-level node becomes one entry, even if it has
            ' none of the recognised elements.
            For i As Integer = 0 To TipSource.ChildNodes.Item(1).ChildNodes.Count - 1
                Dim t As New SlideEntry
                t.Index = i
                For x As Integer = 0 To TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Count - 1
                    ' Names are compared lower-cased, so MsgText and msgtext both match; a
                    ' repeated element overwrites the earlier value.
                    If TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).Name.ToLower = "msgtext" Then
                        t.Title = TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).InnerText
                    ElseIf TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).Name.ToLower = "donateinc" Then
                        t.Body = TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).InnerText
                    ElseIf TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).Name.ToLower = "picture" Then
                        If TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).InnerText <> String.Empty Then
                            ' A backslash is added only when LogFolder lacks one, e.g. "C:\logs"
                            ' and "a.png" give "C:\logs\a.png".
                            t.ImagePath = LogFolder & IIf(LogFolder.EndsWith("\"), String.Empty, "\") & TipSource.ChildNodes.Item(1).ChildNodes.Item(i).ChildNodes.Item(x).InnerText
                        End If
                    End If
                Next
                tips.Add(t)
            Next

            Try
                Dim last_showed_idx As Integer = AppSettings.GetInt("Tips", "lastshowedidx", 0)
                ' Resumes one past the saved index: saved 3 opens entry 4, and with five entries a
                ' saved 4 asks for 5, which ShowTip clamps to 4; a saved 0 restarts at 0.
                If last_showed_idx > 0 Then
                    ShowTip(last_showed_idx + 1)
                Else
                    ShowTip(0)
                End If
            Catch ex As Exception
                ShowTip(0)
            End Try

        Catch ex As Exception
            ' Any failure reading or parsing the file closes the form after the message.
            MsgBox(ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub ShowTip(ByVal tip_no As Integer)
        ' With no entries nothing is shown and no index is saved.
        If tips.Count = 0 Then Return
        ' Out-of-range requests recurse once with the nearest valid index, so callers may pass any
        ' integer.
        If tip_no < 0 Then
            ShowTip(0)
        ElseIf tip_no >= tips.Count Then
            ShowTip(tips.Count - 1)
        Else
            If tip_no = 0 Then
                Button3.Enabled = False
                Button2.Enabled = True
            ElseIf tip_no = tips.Count - 1 Then
                Button3.Enabled = True
                Button2.Enabled = False
                ' Reaching the last entry clears the checkbox, which the close handler then
                ' stores.
                CheckBox1.Checked = False
            Else
                Button3.Enabled = True
                Button2.Enabled = True
            End If
            UpdateTip(tip_no)
            ' save this tip no
            AppSettings.SetValue("Tips", "lastshowedidx", tip_no)
        End If
    End Sub

    Private Sub UpdateTip(ByVal tip_no As Integer)
        Label1.Text = CType(tips(tip_no), SlideEntry).Title
        Label2.Text = CType(tips(tip_no), SlideEntry).Body
        Try
            ' A missing or unreadable image hides the picture box instead of failing the whole
            ' update.
            If CType(tips(tip_no), SlideEntry).ImagePath <> String.Empty Then
                Me.PictureBox2.BackgroundImage = Bitmap.FromFile(DirectCast(tips(tip_no), SlideEntry).ImagePath)
                PictureBox2.Visible = True
            Else
                PictureBox2.Visible = False
            End If
        Catch ex As Exception
            PictureBox2.Visible = False
        End Try
        TipNo = tip_no
    End Sub

    Private Sub next_tip_button_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            TipNo += 1
            ShowTip(TipNo)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub prev_tip_button_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            TipNo -= 1
            ShowTip(TipNo)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the page matching whichever option is checked; with none checked nothing happens.
    ''' </summary>
    Private Sub hypHelpdesk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt15.Click, opt25.Click, opt10.Click
        Try
            If opt10.Checked Then
                Process.Start("http://www.donateme.biz/donations/index.php?page=donateme&donate=DONATION_ID_PLACEHOLDER_10")
            ElseIf opt15.Checked Then
                Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=HOSTED_BUTTON_ID_PLACEHOLDER")
            ElseIf opt25.Checked Then
                Process.Start("http://www.donateme.biz/donations/index.php?page=donateme&donate=DONATION_ID_PLACEHOLDER_25")
            End If
        Catch ex As Exception
            MessageBox.Show("Couldn't start FireFox browser." & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub opt15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt15.CheckedChanged

    End Sub
End Class
