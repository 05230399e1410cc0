' Converts a DXF drawing picked from the documents folder into a CSV point list or a JFL feature
' file, driven by a three-page wizard form. The Next and Back images step _iPage through
' selection, options and processing via ActivatePanel, and entering the third page runs ProcessDXF
' once. ProcessDXF reads the drawing line by line and, inside the ENTITIES section, hands the
' shared StreamReader to one converter per entity type. Each converter consumes that entity's
' group-code/value pairs and writes through OutputPoint or OutputString. The point and string
' counters are passed ByRef down this chain, so numbering runs across the whole file, and
' _bProduceJFL is set at the start of each run to choose the format.
Imports pelritoLibLocal.pelritoUtils
Imports pelritoLibLocal.pelritoMaths
Imports System.IO
Public Class frmMain

    ''' <summary>
    ''' Current wizard page, 1 to 3; ActivatePanel sets it after showing a page, and the Next and
    ''' Back handlers step from it.
    ''' </summary>
    Private _iPage As Int32 = 1
    ''' <summary>
    ''' Full path of the chosen drawing, set on entering page 2 and read when page 3 runs the
    ''' conversion.
    ''' </summary>
    Private _sDXFfile As String = ""
    ''' <summary>
    ''' Output format for the current run, set by ProcessDXF from chkJFL and read by OutputPoint and
    ''' OutputString.
    ''' </summary>
    Private _bProduceJFL As Boolean = False
    ''' <summary>
    ''' Counts TimerStart ticks so startup layout runs on the first tick and the splash is removed
    ''' on the second.
    ''' </summary>
    Private _iStartCount As Int32 = 0

    ''' <summary>
    ''' Lists the .dxf files of one folder; files from a subfolder are shown as "name [subfolder]",
    ''' the format reBuildSelectedDXFpath later splits apart.
    ''' </summary>
    Private Sub ProcessFolder(ByVal sFolder As String, ByVal bIsSubFolder As Boolean)
        Dim sShortFolder As String = Path.GetFileName(sFolder)
        Try
            For Each sFile As String In Directory.GetFiles(sFolder, "*.dxf")
                Dim sShortName As String = Path.GetFileNameWithoutExtension(sFile)
                If bIsSubFolder Then
                    lstDXFs.Items.Add(sShortName & " [" & sShortFolder & "]")
                Else
                    lstDXFs.Items.Add(sShortName)
                End If
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Searches the documents folder and one level of its subfolders only; deeper folders are not
    ''' visited.
    ''' </summary>
    Private Sub LoadDXFFiles()
        lstDXFs.Items.Clear()
        ProcessFolder(GetMyDocsFolder, False)
        For Each sSubDir As String In Directory.GetDirectories(GetMyDocsFolder)
            ProcessFolder(sSubDir, True)
        Next
    End Sub

    Private Sub LoadOptions()

    End Sub

    ''' <summary>
    ''' Reverses the list entry format from ProcessFolder. For example, "Plan [Site]" becomes
    ''' "Plan|Site|", so field 1 is "Site" and field 0 is "Plan", giving &lt;docs&gt;\Site\Plan.DXF;
    ''' an entry without "[" maps straight to &lt;docs&gt;\&lt;name&gt;.DXF.
    ''' </summary>
    Private Function reBuildSelectedDXFpath() As String
        Dim sFilepath As String = ""
        Dim sSelectedEntry As String = lstDXFs.SelectedItem.ToString
        If sSelectedEntry.Contains("[") Then
            sSelectedEntry = sSelectedEntry.Replace(" [", "|").Replace("]", "|")
            sFilepath = GetMyDocsFolder() & "\" & getCSVField(1, sSelectedEntry, "|") & "\" & getCSVField(0, sSelectedEntry, "|") & ".DXF"
        Else
            sFilepath = GetMyDocsFolder() & "\" & sSelectedEntry & ".DXF"
        End If
        Return sFilepath
    End Function

    ''' <summary>
    ''' Writes one point line and increments iPTNum first, so numbering starts at 1. In CSV mode,
    ''' with iPTNum 4, layer WALL and string 2, the line is "5,1.000,2.000,0.000,WALL(2)"; single
    ''' points pass -1, so no bracket is added. In JFL mode the record is
    ''' {_CLASS:"WALL",_FOID:"P5",_GEOM:"POINT(x y z)"}, and the string number is not used.
    ''' </summary>
    Private Sub OutputPoint(ByVal sw As StreamWriter, ByRef iPTNum As Int32, ByVal dPT As dPT3d, ByVal sLayer As String, ByVal iStrNum As Int32)
        Dim sOutput As String = ""
        Dim sGeom As String
        Dim sLayerNew As String = sLayer

        iPTNum += 1

        If _bProduceJFL = False Then
            If iStrNum > 0 Then sLayerNew &= "(" & iStrNum & ")"
            sOutput = iPTNum.ToString & "," & _
                dPT.X.ToString("0.000") & "," & _
                dPT.Y.ToString("0.000") & "," & _
                dPT.Z.ToString("0.000") & "," & _
                       sLayerNew
        Else
            sGeom = "POINT(" & _
                dPT.X.ToString("0.000") & " " & _
                dPT.Y.ToString("0.000") & " " & _
                dPT.Z.ToString("0.000") & ")"
            sOutput = "{_CLASS:""" & sLayer & """,_FOID:""P" & iPTNum & """,_GEOM:""" & sGeom & """},"
        End If

        sw.WriteLine(sOutput)

    End Sub

    ''' <summary>
    ''' Increments iStrNum once per string. In CSV mode every node becomes a numbered point tagged
    ''' with the string number. In JFL mode it writes one LINESTRING record with id S&lt;n&gt; and
    ''' does not advance the point counter.
    ''' </summary>
    Private Sub OutputString(ByVal sw As StreamWriter, ByRef iPTNum As Int32, ByRef iStrNum As Int32, ByVal dPTs As List(Of dPT3d), ByVal sLayer As String)
        Dim dPT As dPT3d
        Dim sOutput As String
        Dim sGeom As String

        iStrNum += 1

        If _bProduceJFL = False Then
            'output as points
            For Each dPT In dPTs
                OutputPoint(sw, iPTNum, dPT, sLayer, iStrNum)
            Next

        Else
            'Output as Linestring
            sGeom = "LINESTRING("
            For Each dPT In dPTs
                sGeom &= dPT.X.ToString("0.000") & " " & _
                    dPT.Y.ToString("0.000") & " " & _
                    dPT.Z.ToString("0.000") & ","
            Next
            ' Strips the comma left after the last node before closing the bracket.
            sGeom = sGeom.Trim(","c) & ")"
            sOutput = "{_CLASS:""" & sLayer & """,_FOID:""S" & iStrNum & """,_GEOM:""" & sGeom & """},"
            sw.WriteLine(sOutput)
        End If

    End Sub

    ''' <summary>
    ''' Removes nodes in place that lie almost on the line between their neighbours, using X and Y
    ''' only. For (0,0),(1,0.001),(2,0) the chord is 2 and the two legs sum to about 2.000001, which
    ''' is below 2.005, so the middle node goes. After a removal, iCnt is not advanced, so the next
    ''' node is tested against the same previous node. The first and last nodes are always kept.
    ''' </summary>
    Private Sub SimplifyArray(ByVal dpts As List(Of dPT3d))
        Dim dDiffMax As Double = 0.005
        Dim iCnt As Int32 = 1

        Do While iCnt < dpts.Count - 1
            Dim dLength As Double = GetDist(dpts.Item(iCnt - 1).X, dpts.Item(iCnt - 1).Y, dpts.Item(iCnt + 1).X, dpts.Item(iCnt + 1).Y)
            Dim dLines As Double = GetDist(dpts.Item(iCnt - 1).X, dpts.Item(iCnt - 1).Y, dpts.Item(iCnt).X, dpts.Item(iCnt).Y) + _
                GetDist(dpts.Item(iCnt).X, dpts.Item(iCnt).Y, dpts.Item(iCnt + 1).X, dpts.Item(iCnt + 1).Y)
            If dLines < dLength + dDiffMax Then
                'node is redundant, remove
                dpts.RemoveAt(iCnt)
            Else
                iCnt += 1
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Reads group-code/value pairs until a code "0" line, which is consumed; the entity name after
    ''' it is left for the ProcessDXF loop. A layer of "0" keeps the default PNT, and a point whose
    ''' X and Y are both zero is treated as unparsed and not written.
    ''' </summary>
    Private Function ConvertSingleDXFPoint(ByRef iPtNum As Int32, sr As StreamReader, sw As StreamWriter) As Boolean
        Dim sCode As String
        Dim sValue As String
        Dim dPT As New dPT3d
        Dim sLayer As String = "PNT"

        Do
            sCode = sr.ReadLine.Trim
            If sCode.Trim = "0" Then Exit Do
            sValue = sr.ReadLine.Trim
            If sCode = "8" Then
                If Not sValue = "0" Then sLayer = sValue
            End If
            If sCode = "10" Then dPT.X = ToDouble(sValue)
            If sCode = "20" Then dPT.Y = ToDouble(sValue)
            If sCode = "30" Then dPT.Z = ToDouble(sValue)
        Loop
        If dPT.X = 0 And dPT.Y = 0 Then
            'unable to parse point
            Return False
        Else
            OutputPoint(sw, iPtNum, dPT, sLayer, -1)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Works like ConvertSingleDXFPoint but defaults the layer to CIR, and writes the centre (codes
    ''' 10/20/30) as a single point.
    ''' </summary>
    Private Function ConvertSingleDXFCircle(ByRef iPtNum As Int32, sr As StreamReader, sw As StreamWriter) As Boolean
        Dim sCode As String
        Dim sValue As String
        Dim dPT As New dPT3d
        Dim sLayer As String = "CIR"

        Do
            sCode = sr.ReadLine.Trim
            If sCode.Trim = "0" Then Exit Do
            sValue = sr.ReadLine.Trim
            If sCode = "8" Then
                If Not sValue = "0" Then sLayer = sValue
            End If
            If sCode = "10" Then dPT.X = ToDouble(sValue)
            If sCode = "20" Then dPT.Y = ToDouble(sValue)
            If sCode = "30" Then dPT.Z = ToDouble(sValue)
        Loop
        If dPT.X = 0 And dPT.Y = 0 Then
            'unable to parse point
            Return False
        Else
            OutputPoint(sw, iPtNum, dPT, sLayer, -1)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Each code 20 completes a vertex, so a vertex is added once its Y is read, with the pending
    ''' X. Z is not read here, so vertices keep the Z of a new dPT3d. A code 70 value of exactly "1"
    ''' marks the shape as closed.
    ''' </summary>
    Private Function ConvertSingleDXFLWPolyLine(ByRef iPtNum As Int32, ByRef iStrNum As Int32, sr As StreamReader, sw As StreamWriter) As Boolean
        Dim sCode As String
        Dim sValue As String
        Dim dPT As New dPT3d
        Dim dPTs As New List(Of dPT3d)
        Dim sLayer As String = "STR"
        Dim bGetVertex As Boolean = False
        Dim bIsClosed As Boolean = False

        Do
            sCode = sr.ReadLine.Trim
            If sCode.Trim = "0" Then Exit Do
            sValue = sr.ReadLine.Trim
            If sCode = "8" Then
                If Not sValue = "0" Then sLayer = sValue
            End If
            If sCode = "10" Then dPT.X = ToDouble(sValue)
            If sCode = "20" Then dPT.Y = ToDouble(sValue) : bGetVertex = True
            If sCode = "70" Then If sValue = "1" Then bIsClosed = True
            If bGetVertex Then
                dPTs.Add(dPT)
                dPT = New dPT3d
                bGetVertex = False
            End If
        Loop

        If dPTs.Count = 0 Then
            'unable to parse Polyline
            Return False
        Else
            ' A closed polyline repeats its first node at the end, giving the closing segment.
            If bIsClosed Then dPTs.Add(dPTs(0))
            ' Simplifying after closing lets the repeated first node take part in the same
            ' redundancy test.
            If chkNodes.Checked Then SimplifyArray(dPTs)
            OutputString(sw, iPtNum, iStrNum, dPTs, sLayer)
            Return True
        End If

    End Function

    ''' <summary>
    ''' The old-style polyline spans VERTEX sub-entities up to SEQEND, so unlike the other
    ''' converters it does not stop at the first code "0". At each code "0" it flushes any completed
    ''' vertex, and it exits only when that "0" carries SEQEND. The first code 5 value is kept in
    ''' sHandle.
    ''' </summary>
    Private Function ConvertSingleDXFPolyLine(ByRef iPtNum As Int32, ByRef iStrNum As Int32, sr As StreamReader, sw As StreamWriter) As Boolean
        Dim sCode As String
        Dim sValue As String
        Dim dPT As New dPT3d
        Dim dPTs As New List(Of dPT3d)
        Dim sHandle As String
        Dim sLayer As String = "STR"
        Dim bGetVertex As Boolean = False
        Dim bIsClosed As Boolean = False
        sHandle = ""

        Do
            sCode = sr.ReadLine.Trim
            sValue = sr.ReadLine.Trim
            If sCode = "8" Then
                If Not sValue = "0" Then sLayer = sValue
            End If
            If sCode = "10" Then dPT.X = ToDouble(sValue)
            If sCode = "20" Then dPT.Y = ToDouble(sValue) : bGetVertex = True
            If sCode = "30" Then dPT.Z = ToDouble(sValue)
            If sCode = "70" Then If sValue = "1" Then bIsClosed = True
            If sCode = "5" And sHandle = "" Then sHandle = sValue
            If sCode = "0" Then
                If bGetVertex Then
                    ' A vertex is dropped only when X and Y are both zero, as the header point left
                    ' at zero is.
                    If Not (dPT.X = 0 And dPT.Y = 0) Then
                        dPTs.Add(dPT)
                        dPT = New dPT3d
                    End If
                    bGetVertex = False
                End If
                If sValue = "SEQEND" Then
                    'End of string
                    Exit Do
                End If
            End If
        Loop

        If dPTs.Count = 0 Then
            'unable to parse Polyline
            Return False
        Else
            ' A closed polyline repeats its first node at the end, giving the closing segment.
            If bIsClosed Then dPTs.Add(dPTs(0))
            If chkNodes.Checked Then SimplifyArray(dPTs)
            OutputString(sw, iPtNum, iStrNum, dPTs, sLayer)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Opens the output beside the drawing with a .JFL or .CSV extension, then scans lines. Outside
    ''' a section it waits for ENTITIES; inside, it dispatches any line matching an entity name to
    ''' its converter when that type's checkbox is ticked, and ENDSEC ends the section. The
    ''' converters advance the same reader, so the scan resumes after the entity they consumed.
    ''' </summary>
    Private Sub ProcessDXF(ByVal sDXFfile As String)
        Dim sOutFile As String
        Dim sLine As String
        Dim sr As StreamReader
        Dim sw As StreamWriter = Nothing
        Dim bSec As Boolean
        Dim iFilePos As Int32
        Dim iPTcnt As Int32 = 0
        Dim iCnt As Int32
        Dim iSTRcnt As Int32 = 0
        iCnt = 0

        If chkJFL.Checked Then
            _bProduceJFL = True
        Else
            _bProduceJFL = False
        End If

        sOutFile = Path.ChangeExtension(sDXFfile, IIf(_bProduceJFL, ".JFL", ".CSV"))
        ' Opened before the Try, so a failure to open the drawing leaves nothing to close; a
        ' failure to create the output still reaches Finally, which closes this reader.
        sr = New StreamReader(sDXFfile)
        Try
            sw = New StreamWriter(sOutFile)

            lblResults.Visible = False

            bSec = False
            lblProgressTitle.Text = "Import Progress"
            ProgressBar.Maximum = CInt(GetFileLength(sDXFfile))

            Do
                sLine = sr.ReadLine
                If sLine Is Nothing Then Exit Do
                If Not bSec Then
                    If sLine.Trim.ToUpper = "ENTITIES" Then
                        bSec = True
                    End If
                Else
                    If sLine.Trim.ToUpper = "POINT" Then
                        If chkPoints.Checked Then ConvertSingleDXFPoint(iPTcnt, sr, sw)
                    ElseIf sLine.Trim.ToUpper = "CIRCLE" Then
                        If chkCircles.Checked Then ConvertSingleDXFCircle(iPTcnt, sr, sw)
                    ElseIf sLine.Trim.ToUpper = "LWPOLYLINE" Then
                        If chkPolyLines.Checked Then ConvertSingleDXFLWPolyLine(iPTcnt, iSTRcnt, sr, sw)
                    ElseIf sLine.Trim.ToUpper = "POLYLINE" Then
                        If chkPolyLines.Checked Then ConvertSingleDXFPolyLine(iPTcnt, iSTRcnt, sr, sw)
                    ElseIf sLine.Trim.ToUpper = "ENDSEC" Then
                        bSec = False
                    End If
                End If
                ' The base stream position moves ahead of the lines actually read, so the value is
                ' capped below the bar's maximum.
                iFilePos = CInt(sr.BaseStream.Position)
                If iFilePos < ProgressBar.Maximum Then ProgressBar.Value = iFilePos
                iCnt += 1
                ' Every 101 lines the loop pauses for 0.1 seconds.
                If iCnt > 100 Then
                    iCnt = 0
                    pauseForSecs(0.1)
                End If
            Loop
        Finally
            ' Released on an error too, so the drawing and its output are not left locked.
            sr.Close()
            If sw IsNot Nothing Then sw.Close()
        End Try

        ProgressBar.Value = ProgressBar.Maximum
        lblProgressTitle.Text = "Conversion Complete"
        lblResults.Text = iPTcnt & " Points / " & iSTRcnt & " Lines generated"

        lblResults.Visible = True

    End Sub

    ''' <summary>
    ''' Hides every panel and then shows one. Page 2 needs a list selection: without one it shows a
    ''' message, falls back to page 1 and exits, so _iPage is set to 1 by that inner call. Page 3
    ''' runs the whole conversion synchronously before _iPage becomes 3.
    ''' </summary>
    Private Sub ActivatePanel(ByVal iPanel As Int32)
        panelSelect.Visible = False
        panelOptions.Visible = False
        PanelProgress.Visible = False
        Select Case iPanel
            Case 1 'Select DXF file
                panelSelect.Visible = True
                LoadDXFFiles()
            Case 2 'Select options
                If lstDXFs.SelectedIndex = -1 Then
                    MessageBox.Show("No DXF seleted")
                    ActivatePanel(1)
                    Exit Sub
                End If
                panelOptions.Visible = True
                _sDXFfile = reBuildSelectedDXFpath()
                LoadOptions()
            Case 3 'Processing DXF
                PanelProgress.Visible = True
                ProcessDXF(_sDXFfile)
        End Select
        _iPage = iPanel
    End Sub

    Private Sub SetupPanels()
        ' Stretches the selection panel to the right edge of picNext and stops it 2 pixels above
        ' it; the other two panels copy its bounds and anchors so they overlay the same area.
        panelSelect.Width = picNext.Left + picNext.Width - panelSelect.Left
        panelSelect.Height = picNext.Top - panelSelect.Top - 2
        panelSelect.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        panelOptions.Location = panelSelect.Location
        panelOptions.Size = panelSelect.Size
        panelOptions.Anchor = panelSelect.Anchor
        PanelProgress.Location = panelSelect.Location
        PanelProgress.Size = panelSelect.Size
        PanelProgress.Anchor = panelSelect.Anchor
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Fixes the window at 640 by 480 when isPC returns true; otherwise the size is left as it
        ' is.
        If isPC() Then
            Me.WindowState = FormWindowState.Normal
            Me.Width = 640
            Me.Height = 480
        End If
        picSplash.Dock = DockStyle.Fill
        ' Layout and the first page are deferred to TimerStart so the splash picture fills the
        ' form first.
        TimerStart.Enabled = True
    End Sub
    Private Sub picNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picNext.Click
        ' On the last page Next closes the form instead of advancing.
        If _iPage < 3 Then
            ActivatePanel(_iPage + 1)
        Else
            'Quit
            Me.Close()
        End If
    End Sub

    Private Sub picBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picBack.Click
        If _iPage > 1 Then
            ActivatePanel(_iPage - 1)
        Else
            ' On the first page Back asks for confirmation before closing.
            If MessageBox.Show("Cancel Conversion Tool", "DaldaRix", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub picSplash_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picSplash.Click
        picSplash.Visible = False
    End Sub

    Private Sub TimerStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerStart.Tick
        _iStartCount += 1
        ' The first tick enlarges the buttons when isPC returns false, lays out the panels and
        ' shows page 1; the second tick stops the timer and hides the splash.
        If _iStartCount = 1 Then
            If Not isPC() Then
                'This is device - increase size of buttons
                picBack.Size = New Size(64, 64)
                picBack.Location = New Point(2, Me.Height - picBack.Height - 2)
                picNext.Size = picBack.Size
                picNext.Location = New Point(Me.Width - picNext.Width - 2, picBack.Top)
            End If
            SetupPanels()
            ActivatePanel(1)
        End If
        If _iStartCount = 2 Then
            TimerStart.Enabled = False
            picSplash.Visible = False
        End If
    End Sub
End Class
