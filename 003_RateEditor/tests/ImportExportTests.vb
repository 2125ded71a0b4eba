''' <summary>
''' Tests the import and export workers on both backends by checking the report text, the rate list
''' and the re-enabled buttons. Each theory starts a new form through OnUiThread and StartForm and
''' seeds rates with AddRate. It then calls the worker routine by name through RunWorker, which
''' waits for the worker's thread and pumps the queued UI posts before the asserts run.
''' </summary>
Public Class ImportExportTests
    <Theory>
    <InlineData("LT", True, "UK Mobile")>
    <InlineData("LT", False, "UK")>
    <InlineData("SQL", True, "UK Mobile")>
    <InlineData("SQL", False, "UK")>
    Public Sub ImportInsertsNewRowsAndUpdatesKnownOnesWhenTicked(backend As String, update As Boolean, destination As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddRate(Form, "44", "UK", "60", "1")
                       ' The trigger is armed after the seed rate, so only the CSV's Refused row
                       ' hits it, and that row counts as neither updated nor inserted.
                       RefuseRowsNamedRefused(backend)
                       Dim Csv = Path.GetFullPath("rates.csv")
                       ' Lines that start with an apostrophe are expected to be skipped. Prefix 44
                       ' already exists in Default and 90 is new, so the inserted count is 1 in
                       ' both cases.
                       File.WriteAllLines(Csv, {"'Name;Prefix;Destination;Resolution;Price;Type", "Default;44;UK Mobile;30;2;VoIP", "Default;90;Turkey;60;0.5;VoIP", "Refused;1;Nowhere;60;1;VoIP", "'end of rates"})
                       Form.UpdateExistingRate.Checked = update
                       RunWorker(Form, "ImportSub", Csv)
                       ' With the box ticked, 44 becomes UK Mobile and counts as 1 updated;
                       ' unticked, it stays UK and the count is 0.
                       Assert.Contains(If(update, 1, 0) & " record(s) updated." & vbCrLf & "1 record(s) inserted.", Form.Report.Text)
                       Assert.Equal({"44", "90"}, Texts(Form.RateList))
                       Assert.Equal(destination, Form.RateList.Items("44").SubItems(1).Text)
                       Assert.True(Form.Import.Enabled)
                       Form.Close()
                   End Sub)
    End Sub

    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub ExportWritesRatesWithAPrice(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddRate(Form, "44", "UK", "60", "0.5")
                       ' A zero price should keep 90 out of the file. So the count is 1, and the
                       ' file holds only the 44 line in
                       ' Name;Prefix;Destination;Resolution;Price;Type order, with no header.
                       AddRate(Form, "90", "Turkey", "60", "0")
                       Dim Csv = Path.GetFullPath("export.csv")
                       RunWorker(Form, "ExportSub", Csv)
                       Assert.Contains("1 record(s) exportes.", Form.Report.Text)
                       Assert.Equal("Export finished...", Form.Status_Label.Text)
                       Assert.Equal({"Default;44;UK;60;0.5;VoIP"}, File.ReadAllLines(Csv))
                       Assert.True(Form.Export.Enabled)
                       Form.Close()
                   End Sub)
    End Sub
End Class
