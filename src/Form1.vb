''' <summary>
''' Builds an update manifest from a chosen folder: every file under it, including subfolders, is
''' listed by its path relative to that folder, then hashed and written to update.xml beside the
''' executable, with a download URL made from the entered base URL. The URL and folder are saved to
''' config.xml and read back at startup to prefill the text boxes. LoadFiles sets folderSource, and
''' the manifest writer uses it to turn list entries back into full paths, so LoadFiles must run
''' before writing.
''' </summary>
Public Class Form1
    Dim folderSource As String = "SOURCE\"
    Private Sub cmdChonFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChonFiles.Click
        Dim f As New FolderBrowserDialog()
        f.SelectedPath = Application.StartupPath()
        Dim r As DialogResult = f.ShowDialog()
        If (r = DialogResult.OK) Then
            txtFolder.Text = f.SelectedPath
            LoadFiles()
        End If
    End Sub
    Private Sub LoadFiles()
        lstFiles.Items.Clear()
        Dim d As New System.IO.DirectoryInfo(txtFolder.Text)
        ' The trailing separator makes the strip below leave no leading separator, e.g. folder
        ' C:\A and file C:\A\sub\x.dll give sub\x.dll.
        folderSource = txtFolder.Text & IO.Path.DirectorySeparatorChar
        Dim FileList As System.IO.FileInfo() = d.GetFiles("*.*", System.IO.SearchOption.AllDirectories)
        For Each f As System.IO.FileInfo In FileList
            lstFiles.Items.Add(f.FullName.Replace(folderSource, ""))
        Next
    End Sub
    Private Sub cmdTaoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTaoFile.Click
        If (txtURL.Text.Trim = "") Then
            MessageBox.Show("Chưa nhập đường dẫn update")
            Exit Sub
        End If
        If (txtFolder.Text.Trim = "") Then
            MessageBox.Show("Chưa chọn thư mục")
            Exit Sub
        End If
        Dim xmlWriter As Xml.XmlTextWriter = Nothing
        Try
            ' Reloading here makes the list and folderSource match the folder text even when it
            ' was typed rather than browsed.
            LoadFiles()
            If (lstFiles.Items.Count = 0) Then
                MessageBox.Show("Danh sách file rỗng")
                Exit Sub
            End If

            xmlWriter = New Xml.XmlTextWriter(Application.StartupPath & "\update.xml", System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Xml.Formatting.Indented
            xmlWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlWriter.WriteStartElement("UpdateFiles")
            For Each f In lstFiles.Items
                xmlWriter.WriteStartElement("File")

                'MD5
                Dim fs As New IO.FileStream(folderSource & f.ToString, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 8192)
                Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                md5.ComputeHash(fs)
                fs.Close()
                ' Hash holds the digest of the stream just passed to ComputeHash.
                Dim hash As Byte() = md5.Hash

                Dim sb As New System.Text.StringBuilder
                For Each b As Byte In hash
                    ' Each byte becomes two uppercase hex digits, so the 16-byte MD5 digest gives
                    ' 32 characters.
                    sb.Append(String.Format("{0:X2}", b))
                Next

                Dim fi As New System.IO.FileInfo(folderSource & f.ToString)
                xmlWriter.WriteElementString("Name", f.ToString.Replace("\", "/"))
                xmlWriter.WriteElementString("Url", (txtURL.Text.Trim & f.ToString).Replace("\", "/"))
                xmlWriter.WriteElementString("Md5", sb.ToString)
                ' Size is the file length in bytes.
                xmlWriter.WriteElementString("Size", fi.Length)

                xmlWriter.WriteEndElement()
            Next
            xmlWriter.WriteEndElement()
            xmlWriter.Close()
            MessageBox.Show("Create done!")
            lstFiles.Items.Clear()

            xmlWriter = New Xml.XmlTextWriter(Application.StartupPath & "\config.xml", System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Xml.Formatting.Indented
            xmlWriter.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlWriter.WriteStartElement("Config")

            xmlWriter.WriteElementString("Url", txtURL.Text.Trim)
            xmlWriter.WriteElementString("FolderPath", txtFolder.Text.Trim)
            xmlWriter.WriteEndElement()
            xmlWriter.Close()

        Catch ex As Exception
            ' Closes whichever writer was open when the error occurred before showing the message.
            If xmlWriter IsNot Nothing Then xmlWriter.Close()
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim xml As New Xml.XmlDocument
            ' With no resolver, loading does not fetch external resources the file refers to.
            xml.XmlResolver = Nothing
            ' Any failure here, such as config.xml not existing yet, is ignored and leaves the
            ' text boxes unchanged.
            xml.Load(Application.StartupPath & "\config.xml")
            txtURL.Text = xml.DocumentElement.SelectSingleNode("Url").InnerText
            txtFolder.Text = xml.DocumentElement.SelectSingleNode("FolderPath").InnerText
        Catch ex As Exception
        End Try
    End Sub
End Class
