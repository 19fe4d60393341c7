Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Helpers

    ' An exception in a form's handler is kept here, in place of the error dialog, and fails the
    ' test that opened the form or dialog.
    Private failure As Exception

    Sub New()
        AddHandler Application.ThreadException, Sub(sender, e) failure = e.Exception
    End Sub

    Private Sub ThrowFailure()
        Dim e As Exception = failure
        failure = Nothing
        If e IsNot Nothing Then Throw New Exception("handler failed", e)
    End Sub

    ' A fresh folder of its own under the tests' HOME (not hidden, so the tree lists it).
    Function NewFolder(ParamArray subFolders As String()) As String
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "wt" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(folder)
        For Each name As String In subFolders
            Directory.CreateDirectory(Path.Combine(folder, name))
        Next
        Return folder
    End Function

    ' A JPEG whose comment holds the record "prefix:hash:recordDate" (none when prefix is Nothing)
    ' and whose APP1 segment holds exifDate; damaged appends a byte after the hashed image data.
    Sub MakePhoto(target As String, Optional prefix As String = "TELREDOR", Optional recordDate As String = "2026:12:01 09:30:00",
                  Optional damaged As Boolean = False, Optional exifDate As String = "2026:12:01 09:30:00")
        Dim jpeg As Byte()
        Using bmp As New Bitmap(40, 30), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream()
            g.Clear(Color.SkyBlue)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            jpeg = ms.ToArray()
        End Using
        Dim sos As Integer = 2
        Do While jpeg(sos + 1) <> &HDA
            sos += 2 + jpeg(sos + 2) * 256 + jpeg(sos + 3)
        Loop
        Dim hash As UInteger = 2166136261UI
        For i As Integer = sos To jpeg.Length - 1
            hash = CUInt((CULng(hash Xor jpeg(i)) * 16777619UL) And &HFFFFFFFFUL)
        Next
        Dim out As New List(Of Byte)(jpeg.Take(2))
        out.AddRange(Segment(&HE1, "Exif" & vbNullChar & vbNullChar & exifDate))
        If prefix IsNot Nothing Then out.AddRange(Segment(&HFE, prefix & ":" & hash.ToString("x8") & ":" & recordDate))
        out.AddRange(jpeg.Skip(2))
        If damaged Then out.Add(0)
        File.WriteAllBytes(target, out.ToArray())
    End Sub

    Private Function Segment(marker As Byte, value As String) As Byte()
        Dim body As Byte() = Text.Encoding.ASCII.GetBytes(value)
        Return New Byte() {&HFF, marker, CByte((body.Length + 2) \ 256), CByte((body.Length + 2) Mod 256)}.Concat(body).ToArray()
    End Function

    ' The main window as Sub main starts it, on the given start folder. Tests hide it when done:
    ' closing it would End the test run.
    Function OpenMain(startFolder As String) As MainForm
        cIni.INIT_FOLDER = startFolder
        Dim form As New MainForm()
        form.Show()
        Application.DoEvents()
        ThrowFailure()
        Return form
    End Function

    ' The tree path of a node as a disk path: "/\tmp\a" becomes "/tmp/a".
    Function DiskPath(node As TreeNode) As String
        Return ChangeSpecialFolderPath(node.FullPath).Replace("\", "/")
    End Function

    ' Runs act while a timer answers the modal windows it opens: a message box is closed and its
    ' text kept; any other dialog is handed to answer once, after the timer's tick.
    Function WithDialogs(act As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If Not f.Modal OrElse answered.Contains(f) Then Continue For
                        If f.GetType().Name = "MessageBoxForm" Then
                            texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                            f.Close()
                        ElseIf answer IsNot Nothing Then
                            answered.Add(f)
                            f.BeginInvoke(answer, f)
                        End If
                    Next
                End Sub
            timer.Start()
            act()
        End Using
        ThrowFailure()
        Return texts
    End Function

End Module
