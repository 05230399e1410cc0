''' <summary>
''' Drives frmMain as a user does, on drawings written to the documents folder (Mono reads it once,
''' so each test uses its own subfolder and drawing name there and removes them afterwards).
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' The name is a fixed prefix plus the first 8 hex digits of a new GUID ("N" format has no
    ''' dashes), so every test instance gets its own drawing and subfolder and parallel or leftover
    ''' runs don't collide.
    ''' </summary>
    Private ReadOnly _sName As String = "ralvaNixTest" & Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly _sTopDXF As String = Path.Combine(pelritoLibLocal.GetMyDocsFolder, _sName & ".dxf")
    ''' <summary>
    ''' The subfolder shares the drawing's name, which is why its copy is listed as "road [name]".
    ''' </summary>
    Private ReadOnly _sSubFolder As String = Path.Combine(pelritoLibLocal.GetMyDocsFolder, _sName)

    ' A point, a circle on layer 0, a LWPOLYLINE with one redundant node, a POLYLINE whose header
    ' point is 0,0 and a point at 0,0.
    Private Const DRAWING As String = "0|SECTION|2|HEADER|0|ENDSEC|0|SECTION|2|ENTITIES|" &
        "0|POINT|8|PTS|10|1.5|20|2.5|30|3.25|" &
        "0|CIRCLE|8|0|10|10.0|20|20.0|30|0.0|40|2.0|" &
        "0|LWPOLYLINE|8|ROAD|90|4|70|0|10|0.0|20|0.0|10|1.0|20|0.001|10|2.0|20|0.0|10|2.0|20|5.0|" &
        "0|POLYLINE|8|KERB|66|1|10|0.0|20|0.0|30|5.0|0|VERTEX|8|KERB|10|1.0|20|1.0|30|5.0|" &
        "0|VERTEX|8|KERB|10|2.0|20|3.0|30|6.0|0|SEQEND|8|KERB|" &
        "0|POINT|8|0|10|0.0|20|0.0|0|ENDSEC|0|EOF"

    Public Sub New()
        Directory.CreateDirectory(_sSubFolder)
        ' Each pipe becomes CRLF, so every DXF group code and its value sit on their own lines;
        ' the trailing CRLF ends the EOF line.
        File.WriteAllText(_sTopDXF, DRAWING.Replace("|", vbCrLf) & vbCrLf)
        ' An identical drawing in the subfolder lets one set of expected output check both listing
        ' and conversion of subfolder drawings.
        File.Copy(_sTopDXF, Path.Combine(_sSubFolder, "road.dxf"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray takes a snapshot first, because disposing a form removes it from OpenForms while
        ' the loop is still going through it; any form a test left open, including an unanswered
        ' box, is closed here.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray
            frm.Dispose()
        Next
        ' The recursive delete also removes the CSV written beside road.dxf.
        Directory.Delete(_sSubFolder, True)
        ' The "name.*" pattern catches the top drawing and its outputs, such as the .CSV and .JFL
        ' files.
        For Each sFile As String In Directory.GetFiles(pelritoLibLocal.GetMyDocsFolder, _sName & ".*")
            File.Delete(sFile)
        Next
    End Sub

    ''' <summary>
    ''' Pumps messages so the form's timers and painting run, until the condition holds or 10
    ''' seconds pass; it returns either way, so callers assert afterwards.
    ''' </summary>
    Private Shared Sub PumpUntil(ByVal bDone As Func(Of Boolean))
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(10)
        Do Until bDone() OrElse DateTime.Now > dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Shared Sub Click(ByVal ctl As Control)
        ' OnClick is protected on Control, so it is invoked through reflection to raise Click on
        ' the picture-box buttons.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Runs the action, answers the message box that it shows, and returns that box's text.
    ''' </summary>
    Private Shared Function Answer(ByVal answerWith As DialogResult, ByVal action As Action) As String
        Dim sText As String = Nothing
        ' The box runs modally inside action(), so this timer's ticks fire from the box's own
        ' message loop; the first open form that isn't a frmMain is taken to be the box.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(frm) Not TypeOf frm Is frmMain)
                                 If box Is Nothing Then Exit Sub
                                 ' Stopping first keeps later ticks from answering some other
                                 ' form.
                                 tmr.Stop()
                                 sText = box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                                 ' Setting DialogResult on a modal form closes it, and action()
                                 ' then continues past the call that showed it.
                                 box.DialogResult = answerWith
                             End Sub
        tmr.Start()
        action()
        tmr.Dispose()
        ' Nothing comes back if no box appeared before action() returned.
        Return sText
    End Function

    ''' <summary>
    ''' Starts the form and waits for page 1.
    ''' </summary>
    Private Shared Function StartOnPage1() As frmMain
        Dim f As New frmMain
        f.Show()
        ' Page 1 counts as reached once panelOptions is hidden; clicking earlier would race the
        ' splash.
        PumpUntil(Function() Not f.panelOptions.Visible)
        Return f
    End Function

    <Fact>
    Public Sub Start_ShowsSplashThenListsDrawingsOfFolderAndSubfolders()
        Dim f As New frmMain
        f.Show()
        Assert.True(f.picSplash.Visible)
        Assert.Equal({640, 480}, {f.Width, f.Height})
        PumpUntil(Function() Not f.picSplash.Visible)
        Assert.False(f.picSplash.Visible)
        Assert.True(f.panelSelect.Visible)
        ' Top-level drawings are listed by name without extension; drawings in subfolders as "name
        ' [folder]".
        Assert.Contains(_sName, f.lstDXFs.Items.Cast(Of String))
        Assert.Contains("road [" & _sName & "]", f.lstDXFs.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub Next_WithNothingSelected_WarnsAndStaysOnPage1()
        Dim f As frmMain = StartOnPage1()
        Assert.Equal("No DXF seleted", Answer(DialogResult.OK, Sub() Click(f.picNext)))
        Assert.True(f.panelSelect.Visible)
        Assert.False(f.panelOptions.Visible)
    End Sub

    <Fact>
    Public Sub Convert_SubfolderDrawing_WritesCsvBesideIt()
        Dim f As frmMain = StartOnPage1()
        f.lstDXFs.SelectedItem = "road [" & _sName & "]"
        Click(f.picNext)
        Assert.True(f.panelOptions.Visible)
        Click(f.picNext)
        Assert.Equal("Conversion Complete", f.lblProgressTitle.Text)
        ' With default options the node at 1,0.001 is dropped: 1 point + 1 circle centre + 3 road
        ' nodes + 2 kerb vertices = 7. The POLYLINE header point and the final point at 0,0 give
        ' no rows. The suffixes (1) and (2) number the lines.
        Assert.Equal("7 Points / 2 Lines generated", f.lblResults.Text)
        Assert.Equal({"1,1.500,2.500,3.250,PTS",
                      "2,10.000,20.000,0.000,CIR",
                      "3,0.000,0.000,0.000,ROAD(1)",
                      "4,2.000,0.000,0.000,ROAD(1)",
                      "5,2.000,5.000,0.000,ROAD(1)",
                      "6,1.000,1.000,5.000,KERB(2)",
                      "7,2.000,3.000,6.000,KERB(2)"}, File.ReadAllLines(Path.Combine(_sSubFolder, "road.CSV")))
        ' A further Next after completion closes the form.
        Click(f.picNext)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub Convert_WithJobTicked_WritesJflRecords()
        Dim f As frmMain = StartOnPage1()
        f.lstDXFs.SelectedItem = _sName
        Click(f.picNext)
        f.chkJFL.Checked = True
        Click(f.picNext)
        ' Points and lines are numbered separately, as P1, P2 and S1, S2, and every record ends
        ' with a comma.
        Assert.Equal("2 Points / 2 Lines generated", f.lblResults.Text)
        Assert.Equal({"{_CLASS:""PTS"",_FOID:""P1"",_GEOM:""POINT(1.500 2.500 3.250)""},",
                      "{_CLASS:""CIR"",_FOID:""P2"",_GEOM:""POINT(10.000 20.000 0.000)""},",
                      "{_CLASS:""ROAD"",_FOID:""S1"",_GEOM:""LINESTRING(0.000 0.000 0.000,2.000 0.000 0.000,2.000 5.000 0.000)""},",
                      "{_CLASS:""KERB"",_FOID:""S2"",_GEOM:""LINESTRING(1.000 1.000 5.000,2.000 3.000 6.000)""},"},
                     File.ReadAllLines(Path.Combine(pelritoLibLocal.GetMyDocsFolder, _sName & ".JFL")))
    End Sub

    <Fact>
    Public Sub Convert_UntickedOptions_LeaveEntitiesOutAndKeepNodes()
        Dim f As frmMain = StartOnPage1()
        Dim sCSV As String = Path.Combine(pelritoLibLocal.GetMyDocsFolder, _sName & ".CSV")
        f.lstDXFs.SelectedItem = _sName
        Click(f.picNext)
        f.chkPoints.Checked = False
        f.chkCircles.Checked = False
        ' With Nodes unticked, the node at 1,0.001 is kept, so ROAD keeps all four of its nodes.
        f.chkNodes.Checked = False
        Click(f.picNext)
        Assert.Equal({"1,0.000,0.000,0.000,ROAD(1)",
                      "2,1.000,0.001,0.000,ROAD(1)",
                      "3,2.000,0.000,0.000,ROAD(1)",
                      "4,2.000,5.000,0.000,ROAD(1)",
                      "5,1.000,1.000,5.000,KERB(2)",
                      "6,2.000,3.000,6.000,KERB(2)"}, File.ReadAllLines(sCSV))
        ' Back returns to the options page. The second run overwrites the CSV instead of
        ' appending, as its two-line result shows.
        Click(f.picBack)
        f.chkPoints.Checked = True
        f.chkCircles.Checked = True
        f.chkPolyLines.Checked = False
        Click(f.picNext)
        Assert.Equal({"1,1.500,2.500,3.250,PTS", "2,10.000,20.000,0.000,CIR"}, File.ReadAllLines(sCSV))
    End Sub

    <Fact>
    Public Sub Back_StepsToPage1ThenAsksBeforeClosing()
        Dim f As New frmMain
        f.Show()
        ' Clicking the splash skips it at once, without waiting.
        Click(f.picSplash)
        Assert.False(f.picSplash.Visible)
        PumpUntil(Function() Not f.panelOptions.Visible)
        f.lstDXFs.SelectedItem = _sName
        Click(f.picNext)
        Click(f.picNext)
        Click(f.picBack)
        Assert.True(f.panelOptions.Visible)
        Click(f.picBack)
        Assert.True(f.panelSelect.Visible)
        ' Stepping back to page 1 clears the selection.
        Assert.Equal(-1, f.lstDXFs.SelectedIndex)
        ' Back on page 1 asks before closing; answering No leaves the form open.
        Assert.Equal("Cancel Conversion Tool", Answer(DialogResult.No, Sub() Click(f.picBack)))
        Assert.False(f.IsDisposed)
        Answer(DialogResult.Yes, Sub() Click(f.picBack))
        Assert.True(f.IsDisposed)
    End Sub
End Class
