Imports System.Reflection
Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

<CollectionDefinition("Modmanager")>
Public Class ModmanagerCollection
    Implements ICollectionFixture(Of ModmanagerFixture)
End Class

''' <summary>
''' The Modmanager, started by its own Sub Main on a thread of its own, for the first time, in the
''' home that tests.runsettings gives the tests. Tests act on the running Form1 with Ausführen and
''' answer its message boxes and dialogs, in the order they open, with the handlers they pass.
''' </summary>
Public Class ModmanagerFixture
    Implements IDisposable

    Public Shared ReadOnly Wurzel As String = "/tmp/RALVENOR-Modmanager.Tests"
    Public Shared ReadOnly DragonAge As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BioWare", "Dragon Age")
    Public Shared ReadOnly Settings As String = Path.Combine(DragonAge, "Settings")
    ''' <summary>
    ''' The program's folder as the program names it (the test host's has no closing separator).
    ''' Read only once the registry is set: the Options module reads it when first used.
    ''' </summary>
    Public Shared ReadOnly Property AppOrdner As String
        Get
            Return RALVENOR_Modmanager.Options.sAppPath
        End Get
    End Property

    Public Shared ReadOnly Property DAzip As String
        Get
            Return AppOrdner & "mods/dazip"
        End Get
    End Property

    Public Shared ReadOnly Property Override As String
        Get
            Return AppOrdner & "mods/override"
        End Get
    End Property

    Public Shared ReadOnly Property IniDatei As String
        Get
            Return AppOrdner & "RALVENOR-Modmanager.ini"
        End Get
    End Property
    Public Shared ReadOnly Protokoll As String = Path.Combine(Wurzel, "shell.log")

    Friend Form As RALVENOR_Modmanager.Form1
    Private ReadOnly Antworten As New Queue(Of Action(Of Form))
    Private ReadOnly Erledigt As New List(Of Form)
    Public ReadOnly Meldungen As New List(Of String)

    Public Sub New()
        Assert.StartsWith(Wurzel, DragonAge)
        If Directory.Exists(Wurzel) Then Directory.Delete(Wurzel, True)
        For Each sOrdner As String In {Settings, Path.Combine(DragonAge, "AddIns"), Path.Combine(DragonAge, "Screenshots"), Path.Combine(DragonAge, "packages", "core", "data"), Path.Combine(Wurzel, "tmp"), Path.Combine(Wurzel, "svc"), Path.Combine(Wurzel, "bin")}
            Directory.CreateDirectory(sOrdner)
        Next
        File.WriteAllText(Path.Combine(Settings, "AddIns.xml"), "<?xml version=""1.0"" encoding=""utf-8""?><AddInsList></AddInsList>")
        ' The game's installer leaves its folder in the registry.
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\BioWare\Dragon Age", "Path", Path.Combine(Wurzel, "game"))
        For Each sOrdner As String In {DAzip, Override}
            If Directory.Exists(sOrdner) Then Directory.Delete(sOrdner, True)
            Directory.CreateDirectory(sOrdner)
        Next
        File.Delete(IniDatei)
        ' Explorer and RUNDLL32 that note their arguments, ahead of the stand-ins in stubs/bin.
        For Each sProgramm As String In {"explorer", "RUNDLL32.EXE"}
            File.WriteAllText(Path.Combine(Wurzel, "bin", sProgramm), "#!/bin/sh" & vbLf & "echo """ & sProgramm & " $*"" >> '" & Protokoll & "'" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(Wurzel, "bin", sProgramm) & """").WaitForExit()
        Next
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Wurzel, "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("TEMP", Path.Combine(Wurzel, "tmp"))
        Environment.SetEnvironmentVariable("SERVICE_STUB_DIR", Path.Combine(Wurzel, "svc"))

        Dim UI As New Thread(Sub() RALVENOR_Modmanager.My.MyApplication.Main(New String() {}))
        UI.SetApartmentState(ApartmentState.STA)
        UI.Start()
        Dim Ende As Date = Date.Now.AddSeconds(60)
        ' Form1_Load sets ExpTree4's folder last: Mono shows the form, and may run an Invoke, before
        ' Load has ended.
        While Form Is Nothing OrElse Not Form.IsHandleCreated OrElse Not Form.Visible OrElse Form.ExpTree4.RootFolder = ""
            Assert.True(Date.Now < Ende, "Form1 did not open")
            Thread.Sleep(100)
            Form = Application.OpenForms.OfType(Of RALVENOR_Modmanager.Form1)().FirstOrDefault()
        End While
        Form.Invoke(Sub()
                        Dim Timer As New System.Windows.Forms.Timer With {.Interval = 100}
                        AddHandler Timer.Tick, AddressOf Dialoge_beantworten
                        Timer.Start()
                    End Sub)
    End Sub

    ''' <summary>
    ''' Runs the action on Form1's thread; each message box or dialog it opens gets the next of the
    ''' answers. Returns the texts of the message boxes it showed.
    ''' </summary>
    Public Function Ausführen(ByVal Aktion As Action, ParamArray Answers() As Action(Of Form)) As List(Of String)
        SyncLock Antworten
            Meldungen.Clear()
            Antworten.Clear()
            For Each Antwort As Action(Of Form) In Answers
                Antworten.Enqueue(Antwort)
            Next
        End SyncLock
        Form.Invoke(Aktion)
        Assert.Empty(Antworten)
        Return New List(Of String)(Meldungen)
    End Function

    Public Function Lesen(Of T)(ByVal Abfrage As Func(Of T)) As T
        Return CType(Form.Invoke(Abfrage), T)
    End Function

    ''' <summary>
    ''' An answer that clicks the given button of a message box.
    ''' </summary>
    Public Shared Function Klick(ByVal Knopf As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = Knopf
    End Function

    ''' <summary>
    ''' Waits for the line that the shell's explorer or RUNDLL32 notes when the program starts them.
    ''' </summary>
    Public Shared Sub Erwarten(ByVal sZeile As String)
        Dim Ende As Date = Date.Now.AddSeconds(10)
        While Not (File.Exists(Protokoll) AndAlso File.ReadAllLines(Protokoll).Contains(sZeile))
            Assert.True(Date.Now < Ende, "not started: " & sZeile)
            Thread.Sleep(100)
        End While
    End Sub

    Private Sub Dialoge_beantworten(ByVal sender As Object, ByVal e As EventArgs)
        ' The newest first, one a tick: a message box that a dialog's Load shows comes before it.
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o IsNot Form AndAlso o.Visible AndAlso Not Erledigt.Contains(o))
        If f IsNot Nothing Then
            Erledigt.Add(f)
            Dim Text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Meldungen.Add(If(Text Is Nothing, f.Text, CStr(Text.GetValue(f))))
            If Antworten.Count = 0 Then
                f.DialogResult = DialogResult.Cancel
            Else
                Antworten.Dequeue()(f)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drops the files on the control, as the mouse would.
    ''' </summary>
    Public Sub Ablegen(ByVal Ziel As Control, ByVal Daten As DataObject)
        Dim e As New DragEventArgs(Daten, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy)
        Dim OnDragDrop As MethodInfo = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
        OnDragDrop.Invoke(Ziel, {e})
    End Sub

    ''' <summary>
    ''' Edits a row of a property grid as its editor does: the row is selected, then set.
    ''' </summary>
    Public Shared Sub Bearbeiten(ByVal Grid As PropertyGrid, ByVal sKategorie As String, ByVal sName As String, ByVal Wert As Object)
        Dim Wurzel As GridItem = GetType(PropertyGrid).GetProperty("RootGridItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Grid)
        Dim Zeile As GridItem = Wurzel.GridItems(sKategorie).GridItems(sName)
        Grid.SelectedGridItem = Zeile
        Zeile.GetType().GetMethod("SetValue").Invoke(Zeile, {Wert, Nothing})
    End Sub

    ''' <summary>
    ''' Writes a package: a zip of Manifest.xml and the given files, by their paths in the zip.
    ''' </summary>
    Public Shared Function Paket(ByVal sDatei As String, ByVal sManifest As String, ParamArray Dateien() As String) As String
        Using zf As ZipFile = ZipFile.Create(sDatei)
            zf.BeginUpdate()
            zf.Add(New Inhalt(sManifest), "Manifest.xml")
            For Each sName As String In Dateien
                zf.Add(New Inhalt(sName), sName)
            Next
            zf.CommitUpdate()
        End Using
        Return sDatei
    End Function

    Private Class Inhalt
        Implements IStaticDataSource
        Private ReadOnly sText As String
        Public Sub New(ByVal Text As String)
            sText = Text
        End Sub
        Public Function GetSource() As Stream Implements IStaticDataSource.GetSource
            Return New MemoryStream(Text.Encoding.UTF8.GetBytes(sText))
        End Function
    End Class

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Invoke(Sub() Form.Close())
    End Sub

End Class
