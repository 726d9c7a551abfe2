Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the message loop the way the program does, and reaches the forms' private members.
Module Ui
    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    Private Function Member(target As Object, name As String) As MemberInfo
        Dim type = target.GetType()
        Dim found = type.GetMember(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        Do Until found.Any()
            type = type.BaseType
            found = type.GetMember(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        Loop
        Return found(0)
    End Function

    Function Field(target As Object, name As String) As Object
        Dim found = Member(target, name)
        Return If(TypeOf found Is PropertyInfo, CType(found, PropertyInfo).GetValue(target), CType(found, FieldInfo).GetValue(target))
    End Function

    Sub SetField(target As Object, name As String, value As Object)
        CType(Member(target, name), FieldInfo).SetValue(target, value)
    End Sub

    Sub CallPrivate(target As Object, name As String, ParamArray arguments As Object())
        CType(Member(target, name), MethodInfo).Invoke(target, arguments)
    End Sub

    ' The form that the program's start (My.Application) opens.
    Function MainFormOf(app As ApplicationServices.WindowsFormsApplicationBase) As Form
        CallPrivate(app, "OnCreateMainForm")
        Return CType(Field(app, "MainForm"), Form)
    End Function

    ' Each modal window (message box, save dialog) is handed to answer once, the topmost first, as
    ' one opened over another must close first; until the returned timer is disposed.
    Function AnswerDialogs(answer As Action(Of Form)) As Timer
        Dim answered As New List(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                   If dialog IsNot Nothing AndAlso Not answered.Contains(dialog) Then
                                       answered.Add(dialog)
                                       answer(dialog)
                                   End If
                               End Sub
        timer.Start()
        Return timer
    End Function
End Module
