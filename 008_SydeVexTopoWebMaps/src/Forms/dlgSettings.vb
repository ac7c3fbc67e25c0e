''' <summary>
''' The options dialog (TwOptions): edits the My.Settings values that the commands read. OK saves
''' them; Cancel leaves them as they were.
''' </summary>
Public Class dlgSettings
    Inherits Form

    ' Setting name and its caption, in the order shown.
    Private ReadOnly FlagSettings As String(,) = {
        {"TransformCopy", "Μετασχηματισμός σε αντίγραφα"},
        {"TransformTextInspoint", "Κείμενα: μετασχηματισμός μόνο του σημείου εισαγωγής"},
        {"TransformBlockInspoint", "Blocks: μετασχηματισμός μόνο του σημείου εισαγωγής"},
        {"ImageRubberSheet", "Επαναδειγματοληψία εικόνων (rubber sheet)"},
        {"GroupObjects", "KML: ομαδοποίηση αντικειμένων"},
        {"ReadZ", "KML: ανάγνωση υψομέτρων"},
        {"TextVsPoint", "KML: κείμενα αντί για σημεία"},
        {"WeightVsWidth", "KML: πάχος γραμμής από το lineweight"},
        {"kmlOutCurve", "KML εξαγωγή: γραμμές / καμπύλες"},
        {"kmlOutBlock", "KML εξαγωγή: blocks"},
        {"kmlOutPoint", "KML εξαγωγή: σημεία"},
        {"kmlOutText", "KML εξαγωγή: κείμενα"},
        {"SetPin", "Πινέζα στη θέση του σημείου"},
        {"TextPin", "Κείμενο στην πινέζα"}}
    ''' <summary>
    ''' Each key here, like those in FlagSettings, must be a My.Settings name, since Load and OK
    ''' index My.Settings by it.
    ''' </summary>
    Private ReadOnly TextSettings As String(,) = {
        {"TextHeight", "Ύψος κειμένων"},
        {"ArcThreshold", "Μέγιστο βέλος τόξων"},
        {"customMetFile", "Αρχείο πολυωνυμικού μετασχηματισμού (.met)"}}

    ''' <summary>
    ''' Map each setting name to its control, so Load and OK walk the settings by name instead of
    ''' naming each control.
    ''' </summary>
    Public ReadOnly Checks As New Dictionary(Of String, CheckBox)
    Public ReadOnly Texts As New Dictionary(Of String, TextBox)
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}

    ''' <summary>
    ''' All check boxes come first, then a caption and text box pair per text setting, in table
    ''' order.
    ''' </summary>
    Public Sub New()
        Dim items As New List(Of Control)
        For i As Integer = 0 To FlagSettings.GetUpperBound(0)
            Dim chk As New CheckBox With {.Name = "chk" & FlagSettings(i, 0), .Text = FlagSettings(i, 1), .AutoSize = True}
            Checks.Add(FlagSettings(i, 0), chk)
            items.Add(chk)
        Next
        For i As Integer = 0 To TextSettings.GetUpperBound(0)
            Dim txt As New TextBox With {.Name = "txt" & TextSettings(i, 0), .Width = 300}
            Texts.Add(TextSettings(i, 0), txt)
            items.Add(Caption(TextSettings(i, 1)))
            items.Add(txt)
        Next
        Stack(Me, "Ρυθμίσεις", OK_Button, Cancel_Button, items.ToArray())
    End Sub

    ''' <summary>
    ''' The controls are filled from the stored settings each time the form loads; CBool and CStr
    ''' convert the untyped values the indexer returns.
    ''' </summary>
    Private Sub dlgSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each kv In Checks
            kv.Value.Checked = CBool(My.Settings(kv.Key))
        Next
        For Each kv In Texts
            kv.Value.Text = CStr(My.Settings(kv.Key))
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Only the two numeric settings are checked; the .met file path is free text.
        If Not IsNumeric(Texts("TextHeight").Text) OrElse Not IsNumeric(Texts("ArcThreshold").Text) Then
            ' OK's own DialogResult has already set the form's result to OK before this handler
            ' runs; setting None keeps the dialog open so the user can correct the values.
            Me.DialogResult = DialogResult.None
            CloseWithOK(Me, "Το ύψος κειμένων και το βέλος τόξων πρέπει να είναι αριθμοί")
            Exit Sub
        End If
        For Each kv In Checks
            My.Settings(kv.Key) = kv.Value.Checked
        Next
        ' TextHeight is stored as the typed text, ArcThreshold as the number from CDbl, which the
        ' IsNumeric test above keeps from failing.
        My.Settings.TextHeight = Texts("TextHeight").Text
        My.Settings.ArcThreshold = CDbl(Texts("ArcThreshold").Text)
        My.Settings.customMetFile = Texts("customMetFile").Text
        ' Save keeps the values beyond this session; without it they would be lost when the
        ' program ends.
        My.Settings.Save()
        CloseWithOK(Me)
    End Sub

    ''' <summary>
    ''' Nothing is written back, so My.Settings keeps its earlier values whatever was changed in the
    ''' controls.
    ''' </summary>
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
