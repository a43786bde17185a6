Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Signature images drawn for the tests, a fresh working folder for the program's database file,
''' and the calls that stand in for a user's clicks.
''' </summary>
Friend Module TestSupport
    ''' <summary>Two strokes with a gap between them, as a name and surname would be signed.</summary>
    Friend ReadOnly SignatureA As Point()() = {
        New Point() {New Point(10, 80), New Point(40, 10), New Point(70, 80), New Point(90, 40), New Point(120, 70)},
        New Point() {New Point(200, 70), New Point(230, 20), New Point(260, 60), New Point(300, 15), New Point(340, 75)}}
    ''' <summary>Signature A signed again, a few dots off.</summary>
    Friend ReadOnly SignatureA2 As Point()() = {
        New Point() {New Point(12, 80), New Point(40, 12), New Point(70, 80), New Point(90, 42), New Point(120, 70)},
        New Point() {New Point(200, 70), New Point(230, 22), New Point(260, 60), New Point(300, 15), New Point(340, 75)}}
    ''' <summary>A clearly different signature: one long flat stroke, then a short loop.</summary>
    Friend ReadOnly SignatureB As Point()() = {
        New Point() {New Point(20, 50), New Point(80, 45), New Point(150, 55), New Point(210, 50)},
        New Point() {New Point(300, 90), New Point(330, 30), New Point(360, 90), New Point(300, 90)}}

    ''' <summary>A new folder for this run's images, so that the Open dialog lists only a few files.</summary>
    Private ReadOnly ImageFolder As String = NewFolder()

    Private Function NewFolder() As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Draws the strokes in black ink of the given width. Each stroke can begin with a solid bar of
    ''' BarWidth pixels, the image's full height, and an orange guide line can run under the
    ''' signature, as on a printed form.
    ''' </summary>
    Friend Function DrawSignature(ByVal Strokes As Point()(), Optional ByVal PenWidth As Integer = 3, Optional ByVal BarWidth As Integer = 0, Optional ByVal GuideLine As Boolean = False) As String
        Dim FileName As String = IO.Path.Combine(ImageFolder, Guid.NewGuid().ToString("N") & ".png")
        Using Image As New Bitmap(400, 100)
            Using Canvas As Graphics = Graphics.FromImage(Image)
                Canvas.Clear(Color.White)
                Using Ink As New Pen(Color.Black, PenWidth)
                    For Each Stroke As Point() In Strokes
                        Canvas.DrawLines(Ink, Stroke)
                        If BarWidth > 0 Then Canvas.FillRectangle(Brushes.Black, Stroke(0).X, 0, BarWidth, 100)
                    Next
                End Using
                If GuideLine Then
                    Using Guide As New Pen(Color.Orange, 6)
                        Canvas.DrawLine(Guide, 0, 80, 400, 80)
                    End Using
                End If
            End Using
            Image.Save(FileName, Imaging.ImageFormat.Png)
        End Using
        Return FileName
    End Function

    ''' <summary>Makes a new empty folder the working folder, where the program keeps its database.</summary>
    Friend Sub UseNewWorkingFolder()
        Environment.CurrentDirectory = NewFolder()
    End Sub

    ''' <summary>Raises a control's event (OnClick, OnScroll, OnLostFocus) as a user's action would.</summary>
    Friend Sub Fire(ByVal Target As Control, ByVal EventMethod As String)
        Target.GetType().GetMethod(EventMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Types the file name into the next Open dialog and presses its Open button, as a user would,
    ''' one tick after the dialog has come up.
    ''' </summary>
    Friend Sub AnswerOpenDialogWith(ByVal ImageFile As String)
        Dim Answer As New Timer With {.Interval = 250}
        Dim SeenDialog As Form = Nothing
        AddHandler Answer.Tick,
            Sub()
                If SeenDialog Is Nothing Then
                    SeenDialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(Opened) Opened.Text = "Open" AndAlso Opened.Visible)
                    Return
                End If
                Answer.Stop()
                Dim DialogControls As List(Of Control) = AllControls(SeenDialog)
                DialogControls.OfType(Of ComboBox)().First(Function(Box) Box.GetType() Is GetType(ComboBox) AndAlso Box.DropDownStyle = ComboBoxStyle.DropDown).Text = ImageFile
                DialogControls.OfType(Of Button)().First(Function(Pressed) Pressed.Text = "Open").PerformClick()
            End Sub
        Answer.Start()
    End Sub

    Private Function AllControls(ByVal Parent As Control) As List(Of Control)
        Dim Found As New List(Of Control)
        For Each Child As Control In Parent.Controls
            Found.Add(Child)
            Found.AddRange(AllControls(Child))
        Next
        Return Found
    End Function

    ''' <summary>Calls one of frmMain's own lookups, as cmdOpen and cmdCompare do.</summary>
    Friend Function Lookup(ByVal Form As frmMain, ByVal Name As String, ParamArray Arguments As Object()) As Object
        Return GetType(frmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, Arguments)
    End Function
End Module
