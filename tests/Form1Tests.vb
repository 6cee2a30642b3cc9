Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports CREATE_XML_UPDATE
Imports Microsoft.VisualBasic.ApplicationServices
Imports Xunit

' Drives Form1 as the program does. The program's folder (Application.StartupPath) is this test
' exe's folder: the program reads config.xml there and writes update.xml and config.xml there.
Public Class Form1Tests
    Implements IDisposable

    Private Const Link As String = "http://example.com/update/"
    ''' <summary>
    ''' Both paths lie in the folder the program itself reads and writes, so every test starts and
    ''' ends with them deleted.
    ''' </summary>
    Private ReadOnly updateXml As String = Path.Combine(Application.StartupPath, "update.xml")
    Private ReadOnly configXml As String = Path.Combine(Application.StartupPath, "config.xml")
    ''' <summary>
    ''' A fresh random name per test instance; the folder exists only once a test creates it.
    ''' </summary>
    Private ReadOnly source As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ' The message (or, for the folder dialog, the title) of each modal box answered.
    Private ReadOnly answered As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance per test, so clearing first removes files left by an earlier
    ''' run; the form's Load then finds no config.xml unless the test wrote one.
    ''' </summary>
    Public Sub New()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(updateXml)
        File.Delete(configXml)
        ' Directory.Delete throws on a missing folder, unlike File.Delete on a missing file, hence
        ' the check.
        If Directory.Exists(source) Then Directory.Delete(source, True)
    End Sub

    ''' <summary>
    ''' Show raises Load, which reads config.xml, so a test that must set text boxes beforehand
    ''' creates and shows the form itself.
    ''' </summary>
    Private Shared Function Shown() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ' Clicks the button; each modal box that the click opens is answered with OK.
    Private Sub Click(button As Control)
        ' The timer must run before the click, because PerformClick does not return until the
        ' modal box closes; its ticks arrive through that box's own message loop.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Copied with ToList, since accepting a box closes it and changes OpenForms during
                ' the loop.
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If box.Modal Then
                        ' Mono's message box keeps its message in this field.
                        Dim message = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        ' A box without that field, such as the folder dialog, is recorded by its
                        ' title.
                        answered.Add(If(message Is Nothing, box.Text, CStr(message.GetValue(box))))
                        ' Accepting the folder dialog keeps the folder it opened on.
                        box.AcceptButton.PerformClick()
                    End If
                Next
            End Sub
        timer.Start()
        CType(button, Button).PerformClick()
        timer.Dispose()
    End Sub

    <Fact>
    Public Sub StartOpensForm1AsMainWindow()
        ' The application class is found by name and created by reflection.
        Dim type = GetType(Form1).Assembly.GetType("CREATE_XML_UPDATE.My.MyApplication")
        Dim app = CType(Activator.CreateInstance(type), WindowsFormsApplicationBase)
        Dim opened As Form = Nothing
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The first open form is the main window; closing it makes Run return.
                opened = Application.OpenForms(0)
                opened.Close()
            End Sub
        timer.Start()
        ' Blocks until the main window closes.
        app.Run(New String() {})
        timer.Dispose()
        Assert.IsType(Of Form1)(opened)
    End Sub

    <Fact>
    Public Sub LoadRestoresLinkAndFolderAndIgnoresABrokenConfig()
        File.WriteAllText(configXml, "<Config><Url>" & Link & "</Url><FolderPath>/data/src</FolderPath></Config>")
        Using form = Shown()
            Assert.Equal(Link, form.Controls("txtURL").Text)
            Assert.Equal("/data/src", form.Controls("txtFolder").Text)
        End Using

        ' Text set before Show survives unreadable XML, so Load must swallow the parse error.
        File.WriteAllText(configXml, "not xml")
        Using form As New Form1()
            form.Controls("txtURL").Text = "link"
            form.Controls("txtFolder").Text = "folder"
            form.Show()
            Assert.Equal("link", form.Controls("txtURL").Text)
            Assert.Equal("folder", form.Controls("txtFolder").Text)
        End Using

        ' Without FolderPath, the link read before it stays.
        File.WriteAllText(configXml, "<Config><Url>" & Link & "</Url></Config>")
        Using form = Shown()
            Assert.Equal(Link, form.Controls("txtURL").Text)
            ' The folder box stays empty.
            Assert.Equal("", form.Controls("txtFolder").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChooseSourceListsTheFolderFilesByRelativeName()
        Using form = Shown()
            Click(form.Controls("cmdChonFiles"))
            Dim items = CType(form.Controls("lstFiles"), ListBox).Items.Cast(Of String)().ToList()
            ' The dialog was accepted at its starting folder, which here is the program's folder.
            Assert.Equal(Application.StartupPath, form.Controls("txtFolder").Text)
            Assert.Contains("CREATEXMLUPDATE.exe", items)
            ' Entries are relative names, never full paths.
            Assert.DoesNotContain(items, Function(item) item.StartsWith(Application.StartupPath))
        End Using
    End Sub

    <Fact>
    Public Sub CreateXmlWritesAnEntryForEachFileAndSavesTheConfig()
        ' A subfolder shows that nested files get names such as "bin/b.dll".
        Directory.CreateDirectory(Path.Combine(source, "bin"))
        ' The MD5 of an empty file has the bytes 00 and 09.
        File.WriteAllBytes(Path.Combine(source, "a.txt"), New Byte() {})
        File.WriteAllText(Path.Combine(source, "bin", "b.dll"), "library")
        Using form = Shown()
            form.Controls("txtURL").Text = Link
            form.Controls("txtFolder").Text = source
            Click(form.Controls("cmdTaoFile"))
            Assert.Equal({"Create done!"}, answered)
            ' The list is emptied after a successful create.
            Assert.Empty(CType(form.Controls("lstFiles"), ListBox).Items)
        End Using

        ' Builds Name|Url|Md5|Size: uppercase hex MD5 without dashes, size in bytes, so a.txt
        ' gives size 0 and b.dll gives 7, the length of "library".
        Dim expected = Function(name As String)
                           Dim bytes = File.ReadAllBytes(Path.Combine(source, name))
                           Dim md5 = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(bytes)).Replace("-", "")
                           Return String.Join("|", name, Link & name, md5, bytes.Length)
                       End Function
        Dim update As New XmlDocument()
        update.Load(updateXml)
        Dim entries = update.SelectNodes("/UpdateFiles/File").Cast(Of XmlNode)().
            Select(Function(f) String.Join("|", f("Name").InnerText, f("Url").InnerText, f("Md5").InnerText, f("Size").InnerText))
        ' Ordinal sorting makes the write order irrelevant; "a.txt" sorts before "bin/b.dll".
        Assert.Equal({expected("a.txt"), expected("bin/b.dll")}, entries.OrderBy(Function(entry) entry, StringComparer.Ordinal))

        Dim config As New XmlDocument()
        config.Load(configXml)
        ' Create also saves the link and folder back to config.xml.
        Assert.Equal(Link, config.SelectSingleNode("/Config/Url").InnerText)
        Assert.Equal(source, config.SelectSingleNode("/Config/FolderPath").InnerText)
    End Sub

    <Fact>
    Public Sub CreateXmlWithoutALinkOrWithAMissingFolderSaysSoAndWritesNothing()
        Using form = Shown()
            form.Controls("txtFolder").Text = Application.StartupPath
            Click(form.Controls("cmdTaoFile"))
            ' With an empty link only this message appears.
            Assert.Equal({"Chưa nhập đường dẫn update"}, answered)

            ' A folder restored from config.xml may since have gone.
            form.Controls("txtURL").Text = Link
            form.Controls("txtFolder").Text = source
            Click(form.Controls("cmdTaoFile"))
            ' The missing folder produces exactly one more message, naming the folder.
            Assert.Equal(2, answered.Count)
            Assert.Contains(Path.GetFileName(source), answered(1))
        End Using
        ' Neither failed attempt wrote update.xml.
        Assert.False(File.Exists(updateXml))
    End Sub
End Class
