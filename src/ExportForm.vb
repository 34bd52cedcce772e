' Exports the main form's shared DataTable to an HTML table or a CSV file, as chosen in the combo
' box. Browse picks a path with a save dialog whose extension and filter follow the selected
' format. Export then calls the matching writer, but only when the license flag set by
' ValidateLicense is true and a path has been entered. Each writer builds text from the column
' names, then one line or table row per data row, writes it through a StreamWriter that overwrites
' the file, reports the result and closes the form.
Imports System.IO
Imports System.Net
Imports qqCDR.LicenseModule


Public Class ExportForm


  Private Sub ExportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportButton.Click

    ' bIsLicensed is read from LicenseModule, which ValidateLicense fills; until that call it
    ' keeps its default of False.
    If (bIsLicensed) Then
      ' An empty path makes the click do nothing, with no message shown.
      If (txtExportFile.Text <> "") Then
        If (HTMLorCSVComboBox.SelectedItem = "CSV") Then
          SaveCSVFile(txtExportFile.Text, MainForm.DT)
        ElseIf (HTMLorCSVComboBox.SelectedItem = "HTML") Then
          SaveHTMLFile(txtExportFile.Text, MainForm.DT)
        End If
      End If
    ElseIf (Not bIsLicensed) Then
      MsgBox("This Feature Only Available in Licensed Version")
    End If
  End Sub


  Private Sub ExportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Preselecting HTML keeps Browse and Export on a known format from the start.
    HTMLorCSVComboBox.SelectedItem = "HTML"
    ' With no table loaded, exporting is blocked by disabling the button.
    If (MainForm.DT Is Nothing) Then
      ExportButton.Enabled = False
    Else
      ExportButton.Enabled = True
    End If

  End Sub

  Private Sub BrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
    If (HTMLorCSVComboBox.SelectedItem = "CSV") Then
      SaveFileDialog1.DefaultExt = "csv"
      SaveFileDialog1.Filter = "CSV Files (*.csv)|*.csv"
    ElseIf (HTMLorCSVComboBox.SelectedItem = "HTML") Then
      SaveFileDialog1.DefaultExt = "html"
      SaveFileDialog1.Filter = "HTML Files (*.html)|*.html"
    Else
      ' Any other selection leaves the dialog unshown and the path unchanged.
      Exit Sub
    End If
    SaveFileDialog1.FileName = "qqCDR_Export"
    Dim iresult As DialogResult
    iresult = SaveFileDialog1.ShowDialog
    If iresult = Windows.Forms.DialogResult.OK Then
      txtExportFile.Text = SaveFileDialog1.FileName
    Else
      ' A cancelled dialog clears the path, so Export does nothing until a file is chosen again.
      txtExportFile.Text = ""
    End If

  End Sub

  Private Sub SaveHTMLFile(ByVal strFileName As String, ByVal dt As DataTable)
    Dim swWriter As StreamWriter = Nothing
    Dim i As Integer
    Dim j As Integer
    ' The whole document is built in memory as one string before the file is opened; sOut starts
    ' with the header row already open.
    Dim sOut As String = "<HTML><HEAD><TITLE></TITLE></HEAD><BODY>" & vbNewLine & "<TABLE border=1>" & vbNewLine & "<TR>" & vbNewLine

    ' Write Column Names
    For i = 0 To dt.Columns.Count - 1
      sOut &= "<TD><b>" & WebUtility.HtmlEncode(dt.Columns(i).ColumnName) & "</b></TD>" & vbNewLine
    Next

    ' Write Table Rows
    For j = 0 To dt.Rows.Count - 1
      ' Each data row closes the previous row and opens a new one, and the closing tags end
      ' whichever row is open last.
      sOut &= "</TR><TR>" & vbNewLine
      For i = 0 To dt.Columns.Count - 1
        ' Concatenating with "" turns the cell into a string, and HtmlEncode escapes characters
        ' such as < and & so cell text cannot alter the markup.
        sOut &= "<TD>" & WebUtility.HtmlEncode(dt.Rows(j).Item(i) & "") & "</TD>" & vbNewLine
      Next
    Next

    ' Write end of HTML Tags
    sOut &= "</TR></TABLE></BODY></HTML>"

    Try
      ' Passing False makes the writer overwrite an existing file rather than append to it.
      swWriter = New StreamWriter(strFileName, False)
      swWriter.WriteLine(sOut)
      swWriter.Close()
      MsgBox("HTML written to file")
      Me.Close()

    Catch ex As Exception
      MessageBox.Show("Error occured while writing to the file." & ex.ToString)
    Finally
      If swWriter IsNot Nothing Then swWriter.Close()
      FileClose(1)
    End Try

    Me.Close()
  End Sub

  'Save Data to CSV File
  Private Sub SaveCSVFile(ByVal strFileName As String, ByVal dt As DataTable)
    Dim swWriter As StreamWriter = Nothing
    Dim i As Integer
    Dim j As Integer
    Dim sOut As String = ""
    Try
      swWriter = New StreamWriter(strFileName, False)

      ' Write Column Names
      For i = 0 To dt.Columns.Count - 1
        ' Each column name passes through CsvField for quoting, then gets a comma.
        sOut &= CsvField(dt.Columns(i).ColumnName) & ","
      Next

      swWriter.WriteLine(sOut)
      sOut = ""

      ' Write Table Rows
      For j = 0 To dt.Rows.Count - 1
        For i = 0 To dt.Columns.Count - 1
          ' Every line ends in a trailing comma.
          sOut = sOut & CsvField(dt.Rows(j).Item(i) & "") & ","  'Writes each row as a comma delimited line 
        Next
        swWriter.WriteLine(sOut)
        sOut = ""
      Next

      swWriter.Close()

      MsgBox("CSV written to file")
    Catch ex As Exception
      MessageBox.Show("Error occured while writing to the file. " & vbNewLine & vbTab & ex.Message, "qqCDR", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      If swWriter IsNot Nothing Then swWriter.Close()
      FileClose()
    End Try

    Me.Close()  'Close this form when done writing the file
  End Sub

  ' A value holding a comma, a quote or a line break goes in quotes, with its quotes doubled.
  Private Function CsvField(ByVal value As String) As String
    ' For example, ab"c holds a quote, so it becomes "ab""c", while plain abc is returned
    ' unchanged.
    If value.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
      Return """" & value.Replace("""", """""") & """"
    End If
    Return value
  End Function


  Private Sub HTMLorCSVComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HTMLorCSVComboBox.SelectedIndexChanged

  End Sub

  Private Sub btnExportCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportCancel.Click
    Me.Close()
  End Sub
End Class
