Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports Xunit

' Registers the add-in and starts the stand-in Access on its sample database, as a user does.
Public Class DorbeTiaTests
    Implements IDisposable

    Private Shared ReadOnly Dll As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DorbeTia.dll")
    ''' <summary>
    ''' Four steps up from the build output folder lead back to the tree's root, where the sample
    ''' database is a folder of &lt;Name&gt;.csv tables.
    ''' </summary>
    Private Shared ReadOnly Database As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/Access/Beispiel")
    Private window As Access

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test registers the add-in, gets a fresh
    ''' window, and has Dispose unregister it afterwards.
    ''' </summary>
    Public Sub New()
        Access.Main({"/register", Dll})
        Start()
    End Sub

    ''' <summary>
    ''' The registry is read when the window is built, so calling this after unregistering gives a
    ''' window without the add-in; the old window stays open until Dispose.
    ''' </summary>
    Private Sub Start()
        window = New Access(Database)
        window.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies OpenForms first, because closing a form removes it from that collection
        ' while it is being walked.
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Access.Main({"/unregister", Dll})
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first, each control before its children, so a group box comes
    ''' before its buttons and groups keep the order they were added in.
    ''' </summary>
    Private Function All(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>
    ''' Single throws when no button or more than one has this caption.
    ''' </summary>
    Private Function Button(caption As String) As Button
        Return All(window).OfType(Of Button).Single(Function(b) b.Text = caption)
    End Function

    <Fact>
    Public Sub UnregisteredAccessStartsWithoutTheTab()
        ' RibbonTab doubles each ampersand, so this text comes from a caption with one &; the
        ' second window, built after unregistering, gets no tab at all.
        Assert.Equal("Brivitra && Belnezo", All(window).OfType(Of TabPage).Single().Text)
        Access.Main({"/unregister", Dll})
        Start()
        Assert.Empty(All(window).OfType(Of TabPage))
    End Sub

    <Fact>
    Public Sub ShowsGroupsButtonsAndBackstageItems()
        Assert.Equal({"Beispielgruppe 1", "Beispielgruppe 2"}, All(window).OfType(Of GroupBox).Select(Function(g) g.Text))
        Assert.Equal({"MessageBox anzeigen", "Fenster öffnen", ".NET-Fenster anzeigen"}, All(window).OfType(Of Button).Select(Function(b) b.Text))
        ' No form has been opened yet at this point.
        Assert.False(Button(".NET-Fenster anzeigen").Enabled)
        Dim file = All(window).OfType(Of MenuStrip).Single().Items.Cast(Of ToolStripMenuItem).Single()
        Assert.Equal({"AdxBackstageTab1", "Brivitra/Belnezo"}, file.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        ' AddItems nests each component's Items as sub-entries, so index 1 is the second item
        ' under the first backstage entry, and its seven children are counted.
        Dim group = CType(file.DropDownItems(0), ToolStripMenuItem).DropDownItems(1)
        Assert.Equal(7, CType(group, ToolStripMenuItem).DropDownItems.Count)
    End Sub

    <Fact>
    Public Sub MessageBoxButtonShowsSchaltflaeche1()
        ' Dialogs reports a message box as "caption: text", so a leading ": " means the box has an
        ' empty caption.
        Assert.Equal({": Schaltfläche1"}, Dialogs.Shown(Sub() Button("MessageBox anzeigen").PerformClick()))
    End Sub

    <Fact>
    Public Sub FensterOeffnenOpensPersonenOnlyWhileNoneIsCaptured()
        Button("Fenster öffnen").PerformClick()
        ' The second click must not open another Personen form, or Single below throws; "Huber" is
        ' the first data row of the sample Personen table.
        Button("Fenster öffnen").PerformClick()
        Dim personen = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Name = "Personen")
        Assert.Equal("Huber", All(personen.Single()).Single(Function(c) c.Name = "Nachname").Text)
    End Sub

    <Fact>
    Public Sub CurrentFormPersonenEnablesTheNetButtonAndAnyOtherObjectDisablesIt()
        window.App.DoCmd.OpenForm("Orte")
        Assert.False(Button(".NET-Fenster anzeigen").Enabled)
        window.App.DoCmd.OpenForm("Personen")
        Assert.True(Button(".NET-Fenster anzeigen").Enabled)
        ' Closing raises a change with an empty name and ohtNone, and removes the form from Forms,
        ' so Item then throws.
        window.App.Forms.Item("Personen").Close()
        Assert.False(Button(".NET-Fenster anzeigen").Enabled)
        Assert.ThrowsAny(Of Exception)(Function() window.App.Forms.Item("Personen"))
        window.App.DoCmd.OpenForm("Personen")
        Assert.True(Button(".NET-Fenster anzeigen").Enabled)
        window.App.DoCmd.OpenForm("Orte")
        Assert.False(Button(".NET-Fenster anzeigen").Enabled)
    End Sub

    <Fact>
    Public Sub NetButtonShowsSurnameAndTablesInForm1EvenWithNoSurname()
        Button("Fenster öffnen").PerformClick()
        ' Form1 is not a message box, so read formats it as "Name: surname tables", the tables
        ' joined by commas in the sorted order that CurrentDb gives.
        Dim read As Func(Of Form, String) = Function(f) f.Name & ": " & f.Controls("TextBox1").Text & " " & String.Join(",", CType(f.Controls("ListBox1"), ListBox).Items.Cast(Of String))
        Assert.Equal({"Form1: Huber Orte,Personen"}, Dialogs.Shown(Sub() Button(".NET-Fenster anzeigen").PerformClick(), read))
        All(window.App.Forms.Item("Personen")).Single(Function(c) c.Name = "Nachname").Text = ""
        ' With Nachname emptied, TextBox1 is empty and the two spaces around it remain.
        Assert.Equal({"Form1:  Orte,Personen"}, Dialogs.Shown(Sub() Button(".NET-Fenster anzeigen").PerformClick(), read))
    End Sub

    <Fact>
    Public Sub InfoGreetsTheVbaUser()
        ' Info is called late-bound through Object on the module instance that LoadAddin stored in
        ' CurrentInstance.
        Assert.Equal({"Gruß aus VB.NET: Hallo VBA-User!"}, Dialogs.Shown(Sub() CObj(ADXAddinModule.CurrentInstance).Info()))
    End Sub

End Class
