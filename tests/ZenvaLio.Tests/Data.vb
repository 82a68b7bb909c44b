Imports System.Diagnostics
Imports System.IO
Imports System.Text

''' <summary>
''' The data files in the program's folder: a test changes its own copy with sqlite3, and the
''' shipped one is put back after it.
''' </summary>
Public NotInheritable Class Data
    Implements IDisposable
    Private Shared ReadOnly _sFolder As String = Application.StartupPath
    Private Shared ReadOnly _sFiles As String() = {"ZenvaLio.ah", "KITAPLAR.mdb"}

    Public Sub New()
        For Each sFile As String In _sFiles
            File.Copy(Path.Combine(_sFolder, sFile), Path.Combine(_sFolder, sFile & ".shipped"), True)
        Next
    End Sub

    ''' <summary>
    ''' Runs SQL on a data file and gives what sqlite3 prints.
    ''' </summary>
    Public Shared Function Sql(ByVal sSql As String, Optional ByVal sFile As String = "ZenvaLio.ah") As String
        Dim oInfo As New ProcessStartInfo("sqlite3", """" & Path.Combine(_sFolder, sFile) & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True,
            .StandardOutputEncoding = Encoding.UTF8}
        Using oProcess As Process = Process.Start(oInfo)
            Dim oInput As New StreamWriter(oProcess.StandardInput.BaseStream, New UTF8Encoding(False))
            oInput.Write(sSql)
            oInput.Close()
            Dim sOut As String = oProcess.StandardOutput.ReadToEnd
            oProcess.WaitForExit()
            Return sOut.Trim
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sFile As String In _sFiles
            File.Copy(Path.Combine(_sFolder, sFile & ".shipped"), Path.Combine(_sFolder, sFile), True)
        Next
    End Sub
End Class
