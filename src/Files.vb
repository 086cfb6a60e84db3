Imports System.IO
Imports System.Reflection
Imports Estimate.DuToan

''' <summary>The program's folder and its data files in Data\.</summary>
Public Module Files
    Public ReadOnly Property AssemblyDirectory As String
        Get
            Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        End Get
    End Property

    Private Function SampleFilePath(loai As LoaiFile) As String
        Return Path.Combine(AssemblyDirectory, "Data", loai.ToString & ".txt")
    End Function

    ''' <summary>The lines of a data file; a missing file is first put back from the shipped original.</summary>
    Public Function ReadSampleFile(loai As LoaiFile) As String()
        If Not File.Exists(SampleFilePath(loai)) Then ResetSampleFile(loai)
        Return File.ReadAllLines(SampleFilePath(loai))
    End Function

    ''' <summary>The lines of a data file's shipped original.</summary>
    Public Function ReadShippedFile(loai As LoaiFile) As String()
        Using r As New StreamReader(Assembly.GetExecutingAssembly().GetManifestResourceStream("Estimate." & loai.ToString & ".txt"))
            Return r.ReadToEnd().Split(vbLf)
        End Using
    End Function

    ''' <summary>Puts back the shipped original of a data file (all of them for LoaiFile.All).</summary>
    Public Sub ResetSampleFile(loai As LoaiFile)
        If loai = LoaiFile.All Then
            For Each l In {LoaiFile.DinhMuc, LoaiFile.GiaThangMau, LoaiFile.KhoiLuongMau}
                ResetSampleFile(l)
            Next
            Return
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(SampleFilePath(loai)))
        Using original = Assembly.GetExecutingAssembly().GetManifestResourceStream("Estimate." & loai.ToString & ".txt"),
              target = File.Create(SampleFilePath(loai))
            original.CopyTo(target)
        End Using
    End Sub

    ''' <summary>
    ''' Asks for files to open. The folder last chosen is kept under the key and name, and the dialog
    ''' opens there next time. Cancel gives an empty list.
    ''' </summary>
    Public Function GetPath(key As String, name As String, multi As Boolean, Optional prompt As String = "", Optional value As String = "", Optional filter As String = "All files (*.*)|*.*") As List(Of String)
        Dim oOpenFileDlg As New OpenFileDialog()
        oOpenFileDlg.Title = If(prompt <> "", prompt, "Select file")
        oOpenFileDlg.Filter = filter
        oOpenFileDlg.Multiselect = multi
        oOpenFileDlg.FileName = value
        Dim folder = GetSetting("Export_ESPro", key, name, "")
        If folder <> "" Then oOpenFileDlg.InitialDirectory = folder

        If oOpenFileDlg.ShowDialog() <> DialogResult.OK Then Return New List(Of String)
        SaveSetting("Export_ESPro", key, name, Path.GetDirectoryName(oOpenFileDlg.FileName))
        Return oOpenFileDlg.FileNames.ToList
    End Function
End Module
