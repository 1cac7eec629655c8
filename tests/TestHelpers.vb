Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers shared by the tests: reach the forms' private members as the designer wires them, make
''' databases from Vide.dat, and answer the modal boxes that the code opens.
''' </summary>
Public Module TestHelpers
    Friend Const VmAll As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function StartupFile(ByVal VpName As String) As String
        Return IO.Path.Combine(Application.StartupPath, VpName)
    End Function

    Public Function Field(ByVal VpObject As Object, ByVal VpName As String) As Object
        Return VpObject.GetType().GetField(VpName, VmAll).GetValue(VpObject)
    End Function

    Public Function CallPrivate(ByVal VpObject As Object, ByVal VpName As String, ParamArray VpArgs As Object()) As Object
        Return VpObject.GetType().GetMethod(VpName, VmAll).Invoke(VpObject, VpArgs)
    End Function

    ''' <summary>
    ''' Calls an event handler of a form with an empty EventArgs, as its control would.
    ''' </summary>
    Public Sub Raise(ByVal VpForm As Form, ByVal VpHandler As String)
        CallPrivate(VpForm, VpHandler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A new database file copied from Vide.dat, with the SQL run on it.
    ''' </summary>
    Public Function NewDatabase(ParamArray VpSql As String()) As String
        Dim VpPath As String = NewFile()
        IO.File.Copy(StartupFile("Vide.dat"), VpPath, True)
        RunSql(VpPath, VpSql)
        Return VpPath
    End Function

    ''' <summary>
    ''' A new SQLite file holding only what the SQL makes.
    ''' </summary>
    Public Function NewFile(ParamArray VpSql As String()) As String
        Dim VpPath As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        RunSql(VpPath, VpSql)
        Return VpPath
    End Function

    Public Sub RunSql(ByVal VpPath As String, ParamArray VpSql As String())
        Using VpConnection As New SqliteConnection("Data Source=" & VpPath)
            VpConnection.Open()
            For Each VpText As String In VpSql
                Using VpCommand As New SqliteCommand(VpText, VpConnection)
                    VpCommand.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Query(ByVal VpPath As String, ByVal VpSql As String) As String
        Dim VpRows As New List(Of String)
        Using VpConnection As New SqliteConnection("Data Source=" & VpPath)
            VpConnection.Open()
            Using VpCommand As New SqliteCommand(VpSql, VpConnection)
                Using VpReader As SqliteDataReader = VpCommand.ExecuteReader()
                    While VpReader.Read()
                        Dim VpCells(VpReader.FieldCount - 1) As Object
                        VpReader.GetValues(VpCells)
                        VpRows.Add(String.Join(",", VpCells.Select(Function(VpCell) Convert.ToString(VpCell, Globalization.CultureInfo.InvariantCulture))))
                    End While
                End Using
            End Using
        End Using
        Return String.Join(";", VpRows)
    End Function

    ''' <summary>
    ''' A database holding one year > period > block with the subjects given as (label, coefficient,
    ''' type) and their marks as (subject index, value, coefficient).
    ''' </summary>
    Public Function SampleDatabase(ByVal VpSubjects As Object(,), ByVal VpMarks As Object(,)) As String
        Dim VpSql As New List(Of String) From {
            "Insert Into Annees (Label) Values ('2026')",
            "Insert Into Periodes (RefId, Label) Values (1, 'T1')",
            "Insert Into Blocs (RefId, Label) Values (1, 'Sciences')"}
        For VpI As Integer = 0 To VpSubjects.GetUpperBound(0)
            VpSql.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "Insert Into Matieres (RefId, Label, Code, Coeff, Type) Values (1, '{0}', 'C{1}', {2}, {3})", VpSubjects(VpI, 0), VpI + 1, VpSubjects(VpI, 1), VpSubjects(VpI, 2)))
        Next
        For VpI As Integer = 0 To VpMarks.GetUpperBound(0)
            VpSql.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "Insert Into Notes (RefId, Label, Type, Value, Coeff, Date, DateR, Commentaire) Values ({0}, 'E{3}', 0, {1}, {2}, '01/10/2026', '05/10/2026', 'Remarque {3}')", VpMarks(VpI, 0), VpMarks(VpI, 1), VpMarks(VpI, 2), VpI + 1))
        Next
        Return NewDatabase(VpSql.ToArray())
    End Function

    ''' <summary>
    ''' Shows a main window and opens the database in it, as Charger... does.
    ''' </summary>
    Public Function OpenMain(ByVal VpPath As String) As frmMain
        Dim VpMain As New frmMain
        VpMain.Show()
        CallPrivate(VpMain, "ChargeDB", VpPath)
        Return VpMain
    End Function

    Public Function NodeTexts(ByVal VpNode As TreeNode) As String
        Return String.Join("|", VpNode.Nodes.Cast(Of TreeNode).Select(Function(VpChild) VpChild.Text & If(VpChild.Nodes.Count > 0, "(" & NodeTexts(VpChild) & ")", "")))
    End Function
End Module

''' <summary>
''' Base of the test classes. Application.StartupPath is the test host's folder, so each test first
''' puts Vide.dat and a fresh MDN.ini there, as the program's own folder holds them; afterwards it
''' closes the windows and the database that the test left open.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Sub New()
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Vide.dat"), StartupFile("Vide.dat"), True)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MDN.ini"), StartupFile("MDN.ini"), True)
        frmOptions.VgSettings = New clsSettings
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each VpForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            VpForm.Dispose()
        Next
        Application.DoEvents()
        clsModule.CloseConnection(clsModule.VgDB, clsModule.VgDBCommand)
    End Sub
End Class

''' <summary>
''' While it lives, a timer reads and answers each message box (VpAnswer where it asks a question,
''' OK otherwise) and file dialog, and hands any other modal window to VpOther.
''' </summary>
Public Class ModalAnswer
    Implements IDisposable
    Public ReadOnly Messages As New List(Of String)
    Private VmTimer As New Timer With {.Interval = 50}
    Private VmAnswer As DialogResult
    Private VmOther As Action(Of Form)
    Private VmSeen As New HashSet(Of Form)

    Public Sub New(Optional ByVal VpAnswer As DialogResult = DialogResult.Yes, Optional ByVal VpOther As Action(Of Form) = Nothing)
        VmAnswer = VpAnswer
        VmOther = VpOther
        AddHandler VmTimer.Tick, AddressOf Tick
        VmTimer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each VpForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not VpForm.Modal OrElse Not VpForm.Visible Then Continue For
            If VpForm.GetType().Name = "MessageBoxForm" Then
                If Not VmSeen.Add(VpForm) Then Continue For
                Messages.Add(Field(VpForm, "msgbox_text"))
                VpForm.DialogResult = If(Field(VpForm, "msgbox_buttons") = MessageBoxButtons.YesNo, VmAnswer, DialogResult.OK)
            ElseIf VmOther IsNot Nothing Then
                If VmSeen.Add(VpForm) Then VmOther(VpForm)
            Else
                ' A file dialog, shown again on each use, chooses the FileName that the test set with
                ' its Open or Save button; a No answer cancels it.
                Dim VpDialog As FileDialog = Field(VpForm, "owner")
                If VmAnswer = DialogResult.No Then
                    VpForm.DialogResult = DialogResult.Cancel
                Else
                    CType(GetType(FileDialog).GetField("fileNameComboBox", VmAll).GetValue(VpDialog), ComboBox).Text = VpDialog.FileName
                    GetType(FileDialog).GetMethod("OnClickOpenSaveButton", VmAll).Invoke(VpDialog, {Nothing, EventArgs.Empty})
                End If
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        VmTimer.Stop()
        VmTimer.Dispose()
    End Sub
End Class
