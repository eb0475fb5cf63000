Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window as Main does and reaches its controls and handlers the way a user's
''' actions do. A MsgBox is modal, so a timer closes each form that is neither QwikAddress nor the
''' find box, and counts it as a message.
''' </summary>
Public Class Ui
    Implements IDisposable

    Public ReadOnly Form As QwikAddress
    Public ReadOnly Messages As New List(Of Form)
    Private WithEvents Closer As New Timer With {.Interval = 50}

    Public Sub New()
        ' DeviceSFRs.txt and Help.rtf are read from the working directory, where the build copies them.
        IO.Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        Form = New QwikAddress
        Form.Show()
        Closer.Start()
    End Sub

    Public Shared Function Data(ByVal Name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", Name)
    End Function

    Public Function Control(Of T As Control)(ByVal Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    Public ReadOnly Property CodeList As ListBox
        Get
            Return Control(Of ListBox)("CodeList")
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            Return Control(Of StatusBar)("StatusBar1").Text
        End Get
    End Property

    Public Function Menu(ByVal Top As Integer, ByVal Item As Integer) As MenuItem
        Return Form.Menu.MenuItems(Top).MenuItems(Item)
    End Function

    ''' <summary>What File > Open does once a file is chosen.</summary>
    Public Sub Open(ByVal Listing As String)
        Raise(Form, "ParseCode", Listing)
    End Sub

    ''' <summary>Calls a protected or private member, as the window system or a menu does.</summary>
    Public Shared Sub Raise(ByVal Target As Object, ByVal Name As String, ByVal ParamArray Args() As Object)
        Target.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, Args)
    End Sub

    Public Shared Sub Drop(ByVal Target As Control, ByVal File As String)
        Dim Dropped As New DataObject(DataFormats.FileDrop, New String() {File})
        Dim Args As New DragEventArgs(Dropped, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Raise(Target, "OnDragEnter", Args)
        Assert.Equal(DragDropEffects.Copy, Args.Effect)
        Raise(Target, "OnDragDrop", Args)
    End Sub

    ''' <summary>Each code line as "address|text", read off the status bar as each is selected.</summary>
    Public Function CodeLines() As String()
        Dim Lines As New List(Of String)
        For i As Integer = 0 To CodeList.Items.Count - 1
            CodeList.SelectedIndex = i
            Lines.Add(Mid(Status, Len("Address = ") + 1) & "|" & CodeList.Items(i))
        Next
        Return Lines.ToArray()
    End Function

    ''' <summary>A grid's rows as "name=address".</summary>
    Public Function Rows(ByVal Grid As String) As String()
        Dim Bound As DataGrid = Control(Of DataGrid)(Grid)
        Return CType(Bound.DataSource, DataSet).Tables(Bound.DataMember).Rows.Cast(Of DataRow).Select(Function(Row) CStr(Row(0)) & "=" & CStr(Row(1))).ToArray()
    End Function

    Public Function FindBoxes() As UserInput()
        Return Application.OpenForms.OfType(Of UserInput).ToArray()
    End Function

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each Open As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not TypeOf Open Is QwikAddress AndAlso Not TypeOf Open Is UserInput AndAlso Not Messages.Contains(Open) Then
                Messages.Add(Open)
                Open.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Dispose()
        For Each Box As UserInput In FindBoxes()
            Box.Dispose()
        Next
        Form.Dispose()
    End Sub
End Class
