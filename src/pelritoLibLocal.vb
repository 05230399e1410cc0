Namespace Global.pelritoLibLocal

    Public Module pelritoUtils

        Public Function GetMyDocsFolder() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End Function

        Public Function getCSVField(ByVal iField As Int32, ByVal sLine As String, ByVal sDelim As String) As String
            Return Split(sLine, sDelim)(iField)
        End Function

        ''' <summary>
        ''' DXF always writes '.' as the decimal separator, whatever the user's culture.
        ''' </summary>
        Public Function ToDouble(ByVal sValue As String) As Double
            Return Double.Parse(sValue, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Opens the file rather than asking FileInfo, so that a path with backslashes or another
        ''' case of extension still resolves under Mono's MONO_IOMAP.
        ''' </summary>
        Public Function GetFileLength(ByVal sFile As String) As Long
            Using fs As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
                Return fs.Length
            End Using
        End Function

        ''' <summary>
        ''' Waits while the window keeps painting and answering.
        ''' </summary>
        Public Sub pauseForSecs(ByVal dSecs As Double)
            Dim dtEnd As DateTime = DateTime.Now.AddSeconds(dSecs)
            Do While DateTime.Now < dtEnd
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub

        ''' <summary>
        ''' False only on a Windows CE device.
        ''' </summary>
        Public Function isPC() As Boolean
            Return Environment.OSVersion.Platform <> PlatformID.WinCE
        End Function

    End Module

    Public Module pelritoMaths

        ''' <summary>
        ''' A new point is at 0,0,0.
        ''' </summary>
        Public Class dPT3d
            Public X As Double
            Public Y As Double
            Public Z As Double
        End Class

        Public Function GetDist(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        End Function

    End Module

End Namespace
