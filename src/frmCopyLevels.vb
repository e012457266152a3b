' Builds a two-list picker of reference-file levels, saves or loads the chosen entries in
' LevelList.mll in the design folder, and drives MicroStation to show only those levels while
' placing a fence. UserForm_Initialize fills ListBox1 with a header block for each attachment and
' that attachment's in-use levels sorted by name. It also sets the folder fields that the file
' buttons depend on. The picture-box buttons move entries between ListBox1 and ListBox2, and
' ListBox2 is the selection that saving and processing read. Processing hides all in-use reference
' levels, turns the chosen ones on by key-in, queues fence input, then restores levels through
' ReferenceLevelOn.
Imports System.Windows.Forms
Imports Bentley.Interop.MicroStationDGN
Imports Bentley.MstnPlatformNET
Imports Bentley.MstnPlatformNET.InteropServices.Utilities


Public Class frmCopyLevels

    ''' <summary>
    ''' Support folder under the configuration root; it only supplies the default LevelList.mll.
    ''' </summary>
    Public oSupportFolder As String
    ''' <summary>
    ''' Design folder from _DGNDIR; save and import use LevelList.mll here, so UserForm_Initialize
    ''' must have set it first.
    ''' </summary>
    Public oDesignFolder As String

    Public strUserInput As String
    ''' <summary>
    ''' Overwritten for each attachment, with the attach name here and the logical name in
    ''' AllLevelsOff and ReferenceLevelOn, so it ends up holding the last attachment's value.
    ''' </summary>
    Public oReferenceName As String

    Private Sub UserForm_Initialize()
        On Error GoTo ErrorHandler
        Dim oAttach As Attachment
        Dim PrevAttach As String
        Dim ReferenceModel As String
        Dim ReferenceName As String
        Dim oLevel As Level
        Dim strArray() As String ' array for sorting
        Dim strTemp As String ' temp var for swapping
        Dim i As Integer
        Dim IsDirty As Boolean

        IsDirty = True ' force while into loop first time
        ReDim strArray(0) ' set to one element

        'FILE INFO TO GET TO TEXT FILE
        oSupportFolder = ComApp.ActiveWorkspace.ConfigurationVariableValue("_USTN_CONFIGURATION") & "Organization-Civil\PELTELIN\VBA\Support\"
        oDesignFolder = ComApp.ActiveWorkspace.ConfigurationVariableValue("_DGNDIR")

        ' Copies the support LevelList.mll only when the design folder has none, so an existing
        ' project list is never replaced by it.
        If FileIO.FileSystem.FileExists(oDesignFolder & "LevelList.mll") Then
        Else
            If FileIO.FileSystem.FileExists(oSupportFolder + "LevelList.mll") Then
                FileCopy(oSupportFolder + "LevelList.mll", oDesignFolder & "LevelList.mll")
            End If
        End If


        'GETS THE ATTACHMENT NAME
        For Each oAttach In ComApp.ActiveModelReference.Attachments
            ' Stops the whole attachment loop, not just this attachment, when an attachment
            ' repeats the previous attach name.
            If oAttach.AttachName = PrevAttach Then Exit For
            PrevAttach = oAttach.AttachName
            ' Each attachment restarts from a one-slot array so that its levels are sorted and
            ' listed apart from the previous attachment's levels.
            ReDim strArray(0)
            IsDirty = True ' force while into loop for each attachment
            oReferenceName = oAttach.AttachName
            'GETS MODEL NAME
            ReferenceModel = oAttach.AttachModelName
            'GET REFERENCE NAME
            ReferenceName = oAttach.LogicalName

            ' A blank logical name still lets the attachment be listed, but its entries then begin
            ' with just the space, e.g. ' ""Curb""'.
            If ReferenceName = "" Then
                MsgBox("The Logical Name of the Reference File is not set. Please Close and Add the Logical Name.", MsgBoxStyle.Critical)
                ListBox1.ForeColor = Color.Red
                ListBox1.Items.Add("Logical Name Not Found")
            End If

            ListBox1.Items.Add("-----------------------")
            ListBox1.Items.Add(oReferenceName)
            ListBox1.Items.Add(ReferenceModel & "\" & ReferenceName)
            ListBox1.Items.Add("-----------------------")


            For Each oLevel In oAttach.Levels
                If oLevel.IsInUseWithinModel(oAttach) Then
                    ' Fills the last slot, then grows the array by one, so the loop always leaves
                    ' one empty trailing slot; two in-use levels leave UBound 2.
                    strArray(UBound(strArray)) = oLevel.Name
                    ReDim Preserve strArray(UBound(strArray) + 1)
                End If
            Next oLevel

            ' Drops the trailing slot, so UBound 2 becomes 1.
            ReDim Preserve strArray(UBound(strArray) - 1)
            ' Bubble sort that repeats passes until one makes no swap. For {"Wall","Curb"},
            ' StrComp returns 1, the two swap to {"Curb","Wall"}, and the next pass swaps nothing
            ' and ends.
            While IsDirty
                IsDirty = False
                For i = LBound(strArray) To UBound(strArray) - 1
                    If StrComp(strArray(i), strArray(i + 1)) = 1 Then
                        strTemp = strArray(i)
                        strArray(i) = strArray(i + 1)
                        strArray(i + 1) = strTemp
                        IsDirty = True
                    End If
                Next
            End While

            For i = LBound(strArray) To UBound(strArray)
                ' Entries are the logical name, a space, then the level name between two-quote
                ' pairs, e.g. Topo ""Curb"". ReferenceLevelOn rebuilds the same text to find
                ' matches, so both formats must change together.
                ListBox1.Items.Add(ReferenceName & " " & """""" & strArray(i) & """""")

            Next i

        Next oAttach
        ' One item or none means that no attachment added its four header lines.
        If ListBox1.Items.Count <= 1 Then
            ListBox1.ForeColor = Color.Red
            ListBox1.Items.Add("There Are No Reference")
            ListBox1.Items.Add("Files Attached")
        End If
        Exit Sub


ErrorHandler:

        ' Error 9 adds the missing-reference lines and carries on. Any other error number ends the
        ' routine with its message.
        Select Case Err.Number

            ' Error 58 is also passed over silently, and execution resumes after the failing
            ' statement.
            Case 58
                Resume Next
            Case 9
                ListBox1.Items.Add("Missing Reference")
                ListBox1.Items.Add("No Levels Found")
                Resume Next
            ' Any other error ends the routine, so attachments after the failing one are not
            ' listed.
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical)
        End Select


    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' SelectedIndex is -1 when nothing is selected; header and divider lines can be selected
        ' and moved like levels.
        If ListBox1.SelectedIndex = -1 Then
            MsgBox("Please select a level")

        Else
            'Introduce a temporary selection list
            Dim SelectedLevels As System.Collections.Generic.List(Of Object) = ListBox1.SelectedItems().Cast(Of Object).ToList()
            For Each item In SelectedLevels
                'Add item to listbox2 and remove from listbox1
                ListBox2.Items.Add(item)
                ListBox1.Items.Remove(item)
            Next
        End If
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        If ListBox2.SelectedIndex = -1 Then
            MsgBox("Please select a level")

        Else
            'Introduce a temporary selection list
            Dim SelectedLevels As System.Collections.Generic.List(Of Object) = ListBox2.SelectedItems().Cast(Of Object).ToList()
            For Each item In SelectedLevels
                'Add item to listbox1 and remove from listbox2
                ListBox1.Items.Add(item)
                ListBox2.Items.Remove(item)
            Next
        End If
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click

        'QUITS FORM
        Close()

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' An empty ListBox2 is refused, because WriteAllLines replaces the whole file with
        ' whatever it is given.
        If ListBox2.Items.Count < 1 Then
            MsgBox("You must first select levels to process")
            Return
        End If

        'WRITES THE LEVELS TO PROCESS TO THE TEXT FILE, ONE A LINE
        IO.File.WriteAllLines(oDesignFolder & "LevelList.mll", ListBox2.Items.Cast(Of String))
    End Sub

    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Dim LevelList As String = oDesignFolder & "LevelList.mll"
        If Not FileIO.FileSystem.FileExists(LevelList) Then
            MsgBox("The level list " & LevelList & " was not found.")
            Return
        End If

        'ADDS EACH LEVEL OF THE TEXT FILE TO THE LEVELS TO PROCESS
        For Each LevelSelected In IO.File.ReadAllLines(LevelList)
            ' Blank lines are skipped, and lines are appended without checking for entries already
            ' in ListBox2.
            If LevelSelected <> "" Then ListBox2.Items.Add(LevelSelected)
        Next
    End Sub

    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Dim PointOrigin, offset As Point3d
        Dim i As Integer
        Dim LevelSelected As String

        If ComApp.ActiveModelReference.Attachments.Count < 1 Then
            MsgBox("There are no reference files attached to this design file.")
            Return
        End If
        If ListBox2.Items.Count < 1 Then
            MsgBox("You must first select levels to process")
            Return
        Else
            'PROCESSES SELECTED REFERENCE LEVELS

            Call AllLevelsOff()

            ' AllLevelsOff has just hidden every in-use level. Each entry is then sent as a key-in
            ' such as LEVEL SET DISPLAY ON file:Topo ""Curb"", followed by a data point at the
            ' still unassigned offset and a return to the default command.
            For i = 0 To (ListBox2.Items.Count - 1)
                LevelSelected = ListBox2.Items(i)
                ComApp.CadInputQueue.SendCommand("LEVEL SET DISPLAY ON file:" + LevelSelected)
                ComApp.CadInputQueue.SendDataPoint(offset)
                ComApp.CommandState.StartDefaultCommand()
            Next

        End If

        ' Places a fence over the whole design, then queues snap commands and data points for the
        ' fence tool.
        ComApp.CadInputQueue.SendKeyin("place fence universe")
        ComApp.CadInputQueue.SendCommand("CIVILMSTN SETSNAP  ")

        PointOrigin.X = 0.0
        PointOrigin.Y = 0.0
        PointOrigin.Z = 0.0

        offset.X = PointOrigin.X
        offset.Y = PointOrigin.Y
        offset.Z = PointOrigin.Z

        ComApp.CadInputQueue.SendDataPoint(offset)
        ComApp.CadInputQueue.SendCommand("FENCE ICON")

        ComApp.CadInputQueue.SendCommand("CIVILMSTN SETSNAP  ")
        ' Subtracting 0.0 leaves each of these data points at the origin (0,0,0).
        offset.X = PointOrigin.X - 0.0
        offset.Y = PointOrigin.Y - 0.0
        offset.Z = PointOrigin.Z
        ComApp.CadInputQueue.SendDataPoint(offset)


        ComApp.CadInputQueue.SendCommand("CIVILMSTN SETSNAP  ")
        offset.X = PointOrigin.X - 0.0
        offset.Y = PointOrigin.Y - 0.0
        offset.Z = PointOrigin.Z
        ComApp.CadInputQueue.SendDataPoint(offset)

        ComApp.CadInputQueue.SendReset()

        ComApp.CadInputQueue.SendCommand("PLACE FENCE ICON")

        ComApp.CadInputQueue.SendCommand("CHOOSE ELEMENT")

        ' Runs after the fence input is queued and before the final data point: it shows all
        ' in-use levels again and hides ListBox2's entries when ChkBoxOff is checked.
        Call ReferenceLevelOn()

        ComApp.CadInputQueue.SendDataPoint(offset)

        ComApp.CadInputQueue.SendCommand("FileDesign")
        ComApp.CadInputQueue.SendCommand("CHOOSE ELEMENT")
        ComApp.CommandState.StartDefaultCommand()

    End Sub
    ''' <summary>
    ''' Hides every in-use level of every attachment. For each attachment it sends a data point at
    ''' an unassigned offset and restarts the default command, and it leaves oReferenceName as the
    ''' last attachment's logical name.
    ''' </summary>
    Private Function AllLevelsOff()

        Dim ReferenceLevel As Level
        Dim offset As Point3d
        Dim a As Attachment

        For Each a In ComApp.ActiveModelReference.Attachments

            oReferenceName = a.LogicalName

            For Each ReferenceLevel In a.Levels
                If ReferenceLevel.IsInUseWithinModel(a) Then
                    ReferenceLevel.IsDisplayed = False

                End If
            Next

            ComApp.CadInputQueue.SendDataPoint(offset)
            ComApp.CommandState.StartDefaultCommand()
        Next a

    End Function

    ''' <summary>
    ''' Shows each attachment's in-use levels again, then, when ChkBoxOff is checked, hides each
    ''' level whose rebuilt entry text equals a ListBox2 item.
    ''' </summary>
    Private Function ReferenceLevelOn()

        Dim ReferenceLevel As Level
        Dim offset As Point3d
        Dim i As Integer
        Dim a As Attachment
        Dim LevelSelected As String

        For Each a In ComApp.ActiveModelReference.Attachments

            oReferenceName = a.LogicalName

            For Each ReferenceLevel In a.Levels
                If ReferenceLevel.IsInUseWithinModel(a) Then
                    ReferenceLevel.IsDisplayed = True

                End If
            Next
            If ChkBoxOff.Checked Then
                For i = 0 To (ListBox2.Items.Count - 1)
                    LevelSelected = ListBox2.Items(i)
                    For Each ReferenceLevel In a.Levels
                        ' The match includes this attachment's logical name, so Topo ""Curb""
                        ' hides Curb in Topo but not in any other attachment.
                        If LevelSelected = a.LogicalName & " " & """""" & ReferenceLevel.Name & """""" Then ReferenceLevel.IsDisplayed = False
                    Next

                    ' Runs once per ListBox2 item for each attachment, so three items and two
                    ' attachments send six data points.
                    ComApp.CadInputQueue.SendDataPoint(offset)
                    ComApp.CommandState.StartDefaultCommand()

                Next
            End If

        Next a

    End Function

End Class
