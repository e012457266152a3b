Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' One test a job of the add-in, each started as the host starts it: Host.Load opens a design
''' description made here, loads QuataNex.dll and calls Run. The host's key-in history is read
''' from standard output; message boxes are closed as they open and their texts kept.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Reaches non-public instance and shared members, which the tests need for the add-in's
    ''' Program.Addin field, the message box's text field and the protected Control.OnClick.
    ''' </summary>
    Private Const Flags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own random
    ''' temporary folder, which Dispose deletes.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly DesignFolder As String = Path.Combine(Folder, "dgn")
    Private ReadOnly SupportFolder As String = Path.Combine(Folder, "config", "Organization-Civil", "PELTELIN", "VBA", "Support")
    Private ReadOnly History As New StringWriter
    Private ReadOnly Messages As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(DesignFolder)
        Directory.CreateDirectory(SupportFolder)
        ' The stub workspace reads any variable other than _DGNDIR from the environment, so this
        ' points the add-in's configuration lookups at the temporary config folder; the value ends
        ' with a separator, as the stub's _DGNDIR does.
        Environment.SetEnvironmentVariable("_USTN_CONFIGURATION", Path.Combine(Folder, "config") & Path.DirectorySeparatorChar)
        ' Redirects the whole process's console, so every line the stub host prints lands in
        ' History; Dispose puts a standard-output writer back.
        Console.SetOut(History)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The list is copied first because closing a form removes it from OpenForms, and changing
        ' a collection while enumerating it throws.
        For Each window In Application.OpenForms.Cast(Of Form).ToList()
            window.Close()
        Next
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Starts the add-in on a design with these attachment lines and returns its window.</summary>
    Private Function Start(ParamArray attachments() As String) As Form
        ' Each Start writes the same file, so a later Start in one test replaces the earlier
        ' description.
        Dim design = Path.Combine(DesignFolder, "design.txt")
        File.WriteAllLines(design, attachments)
        ' Load runs inside Answer so that message boxes opened during Run are closed and recorded
        ' instead of blocking; Run must return 0.
        Answer(Sub() Assert.Equal(0, Host.Load({design})))
        ' Taken as the window the Run just opened, since it is the last form opened.
        Return Application.OpenForms.Cast(Of Form).Last()
    End Function

    ''' <summary>Runs action, closing each message box it opens and keeping its text.</summary>
    Private Sub Answer(action As Action)
        ' A Windows Forms timer ticks only while messages are pumped, and a modal message box
        ' pumps its own loop, so the tick fires while the box blocks action; once action returns,
        ' the Using block disposes the timer.
        Using timer As New Timer With {.Interval = 20, .Enabled = True}
            AddHandler timer.Tick,
                Sub()
                    ' MessageBoxForm and msgbox_text are private names in the Windows Forms
                    ' message box implementation these tests run on; ToList is needed because
                    ' Close changes OpenForms.
                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                        Messages.Add(box.GetType().GetField("msgbox_text", Flags).GetValue(box))
                        box.Close()
                    Next
                End Sub
            action()
        End Using
    End Sub

    Private Sub Click(window As Form, control As String)
        ' OnClick is protected on Control, so it is invoked by reflection to raise Click without a
        ' mouse or a shown control; the control is found by its Name.
        Answer(Sub() GetType(Control).GetMethod("OnClick", Flags).Invoke(window.Controls(control), {EventArgs.Empty}))
    End Sub

    Private Function List(window As Form, name As String) As ListBox
        Return window.Controls(name)
    End Function

    Private Function Items(window As Form, name As String) As String()
        Return List(window, name).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' The four lines the add-in lists for attachment a.dgn with model Default and logical name A:
    ''' separator, attach name, model\logical name, separator.
    ''' </summary>
    Private Shared ReadOnly Header As String() = {"-----------------------", "a.dgn", "Default\A", "-----------------------"}

    <Fact>
    Public Sub StartSetsTheAddInAndEachRunOpensAnotherWindow()
        Dim window = Start()
        Dim program = window.GetType().Assembly.GetType("QuataNex.Program")
        Assert.IsType(program, program.GetField("Addin", Flags Or BindingFlags.Public).GetValue(Nothing))
        Assert.True(window.Visible)
        Assert.Equal("Copy Reference File Levels", window.Text)
        Start()
        Assert.Equal(2, Application.OpenForms.Count)
    End Sub

    <Fact>
    Public Sub ListsInUseLevelsSortedUnderEachHeaderUntilANameRepeats()
        ' Walls and Doors are listed sorted, and Unused is left out as not in use; b.dgn is listed
        ' once, and the repeated b.dgn line ends the list, so c.dgn never appears.
        Dim window = Start("a.dgn|Default|A|Walls,Doors|Unused", "b.dgn|Plan|B|Roads", "b.dgn|Plan|B|Roads", "c.dgn|Plan|C|Trees")
        Assert.Equal(Header.Concat({"A """"Doors""""", "A """"Walls""""", "-----------------------", "b.dgn", "Plan\B", "-----------------------", "B """"Roads"""""}),
                     Items(window, "ListBox1"))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub MissingLogicalNameAndNoAttachmentsAreShownInRed()
        Dim window = Start("a.dgn|Default||Walls")
        Assert.Equal({"The Logical Name of the Reference File is not set. Please Close and Add the Logical Name."}, Messages)
        ' With an empty logical name the model line ends in a backslash and the level entry starts
        ' with a space.
        Assert.Equal({"Logical Name Not Found", "-----------------------", "a.dgn", "Default\", "-----------------------", " """"Walls"""""}, Items(window, "ListBox1"))
        Assert.Equal(Drawing.Color.Red, List(window, "ListBox1").ForeColor)
        window = Start()
        Assert.Equal({"There Are No Reference", "Files Attached"}, Items(window, "ListBox1"))
        Assert.Equal(Drawing.Color.Red, List(window, "ListBox1").ForeColor)
    End Sub

    <Fact>
    Public Sub LevelListIsCopiedIntoTheDesignFolderButNeverOverwritten()
        File.WriteAllText(Path.Combine(SupportFolder, "LevelList.mll"), "support")
        Start()
        Assert.Equal("support", File.ReadAllText(Path.Combine(DesignFolder, "LevelList.mll")))
        File.WriteAllText(Path.Combine(DesignFolder, "LevelList.mll"), "mine")
        Start()
        Assert.Equal("mine", File.ReadAllText(Path.Combine(DesignFolder, "LevelList.mll")))
    End Sub

    <Fact>
    Public Sub AddAndRemoveMoveExactlyTheChosenEntriesOrAskForOne()
        ' Rows 0 to 3 are the header, so the levels sit at 4 (Bb), 5 (Cc), 6 (Dd) and 7 (Ee).
        Dim window = Start("a.dgn|Default|A|Bb,Cc,Dd,Ee")
        Click(window, "PictureBox1")
        Click(window, "PictureBox2")
        Assert.Equal({"Please select a level", "Please select a level"}, Messages)
        ' Keeping three rows selected at once shows that ListBox1 allows multiple selection; in
        ' single-selection mode only row 7 would stay selected.
        For Each i In {4, 5, 7}
            List(window, "ListBox1").SetSelected(i, True)
        Next
        Click(window, "PictureBox1")
        Assert.Equal(Header.Concat({"A """"Dd"""""}), Items(window, "ListBox1"))
        Assert.Equal({"A """"Bb""""", "A """"Cc""""", "A """"Ee"""""}, Items(window, "ListBox2"))
        ' Rows 0 and 2 of ListBox2 are Bb and Ee; removing them appends them after Dd in ListBox1,
        ' in their ListBox2 order.
        List(window, "ListBox2").SetSelected(0, True)
        List(window, "ListBox2").SetSelected(2, True)
        Click(window, "PictureBox2")
        Assert.Equal(Header.Concat({"A """"Dd""""", "A """"Bb""""", "A """"Ee"""""}), Items(window, "ListBox1"))
        Assert.Equal({"A """"Cc"""""}, Items(window, "ListBox2"))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        Dim window = Start()
        Click(window, "PictureBox3")
        Assert.True(window.IsDisposed)
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub ProcessAsksForLevelsThenSendsTheKeyinsInOrder()
        Dim window = Start("a.dgn|Default|A|Walls,Doors|Unused", "b.dgn|Plan|B|Roads")
        Click(window, "PictureBox4")
        Assert.Equal({"You must first select levels to process"}, Messages)
        Assert.Empty(History.ToString())
        ' Adding items directly fills ListBox2 without going through the add button.
        List(window, "ListBox2").Items.AddRange({"A """"Walls""""", "B """"Roads"""""})
        Click(window, "PictureBox4")
        Assert.Equal({"A """"Walls""""", "B """"Roads"""""}, Items(window, "ListBox2"))
        ' Every data point is sent at the origin, and the snap command ends in two spaces.
        Dim point = "SendDataPoint 0,0,0", snap = "SendCommand CIVILMSTN SETSNAP  ", done = "StartDefaultCommand"
        ' The history is split on line ends and compared in exact order; the Unused level never
        ' appears because only in-use levels have their display changed.
        Assert.Equal({
            "IsDisplayed a.dgn Walls Off", "IsDisplayed a.dgn Doors Off", point, done, "IsDisplayed b.dgn Roads Off", point, done,
            "SendCommand LEVEL SET DISPLAY ON file:A """"Walls""""", point, done, "SendCommand LEVEL SET DISPLAY ON file:B """"Roads""""", point, done,
            "SendKeyin place fence universe", snap, point, "SendCommand FENCE ICON", snap, point, snap, point,
            "SendReset", "SendCommand PLACE FENCE ICON", "SendCommand CHOOSE ELEMENT",
            "IsDisplayed a.dgn Walls On", "IsDisplayed a.dgn Doors On", "IsDisplayed a.dgn Walls Off", point, done, point, done,
            "IsDisplayed b.dgn Roads On", point, done, "IsDisplayed b.dgn Roads Off", point, done,
            point, "SendCommand FileDesign", "SendCommand CHOOSE ELEMENT", done},
            History.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub SavedLevelsAreImportedIntoANewWindow()
        Dim window = Start()
        Click(window, "cmdImport")
        Click(window, "cmdSave")
        ' Import finds no list in the design folder, and saving with an empty ListBox2 is refused,
        ' in that order.
        Assert.Equal({"The level list " & Path.Combine(DesignFolder, "LevelList.mll") & " was not found.", "You must first select levels to process"}, Messages)
        List(window, "ListBox2").Items.AddRange({"A """"Walls""""", "B """"Roads"""""})
        Click(window, "cmdSave")
        ' The fresh window's import gets both saved entries, so the save wrote them where import
        ' reads.
        window = Start()
        Click(window, "cmdImport")
        Assert.Equal({"A """"Walls""""", "B """"Roads"""""}, Items(window, "ListBox2"))
    End Sub
End Class
