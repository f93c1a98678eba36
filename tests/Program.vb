Imports System.Reflection
Imports System.Text

''' <summary>
''' Starts the program as its Sub Main does and plays the user: each screen or dialog that a job opens
''' is answered by the first answer that fits it, from a timer that runs inside the dialogs' own loops.
''' </summary>
Friend Module Program

    Private Const C_FIELD As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Friend ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>Runs once the program's Load has run, before its screen is shown (e.g. a command line).</summary>
    Friend Loaded As Action
    Friend Const C_DB As String = "Host=127.0.0.1;Port=55432;Database=mt1052;Username=postgres;Pooling=false"
    Private ReadOnly mSeen As New List(Of Form)
    Private mAnswers As List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private mError As Exception
    Private mStart As Date

    ''' <summary>Runs a member of a screen that only its own events reach (a key, a handler).</summary>
    Friend Function Run(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>Presses function key n (13–24 = Shift+F1…F12) on the print-range screen.</summary>
    Friend Sub Key(ByVal n As Integer)
        Run(gFrmプリント範囲, "subFkey_Go", n)
    End Sub

    Friend Function Answer(Of T As Form)(ByVal act As Action(Of T)) As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))
        Return New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Function

    ''' <summary>A common dialog (save, print) answered with one of its buttons' handlers.</summary>
    Friend Function DialogAnswer(Of T As CommonDialog)(ByVal handler As String) As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))
        Return New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) TypeOf f.GetType().GetField("owner", C_FIELD)?.GetValue(f) Is T,
            Sub(f) GetType(T).GetMethod(handler, C_FIELD).Invoke(f.GetType().GetField("owner", C_FIELD).GetValue(f), {f, EventArgs.Empty}))
    End Function

    ''' <summary>The save dialog of the CSV and PDF jobs: accepts the offered file name, which must not exist.</summary>
    Friend Function SaveAnswer() As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))
        Return DialogAnswer(Of FileDialog)("OnClickOpenSaveButton")
    End Function

    ''' <summary>Fresh objects, as the program has them when it starts.</summary>
    Friend Sub subNew()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTenpo.mclsTenpo
        gobjDbnri = New clsMaster.mclsMaster
        gobjBunri = New clsMaster.mclsMaster
        gobjBumon = New clsMaster.mclsMaster
        gobjTanto = New clsMaster.mclsMaster
        gobjSiire = New clsMaster.mclsMaster
        gobjMaker = New clsMaster.mclsMaster
        gobjClass = New clsMaster.mclsMaster
        gobjRegmf = New clsMaster.mclsMaster
        gobjSystm = New clsSystm.mclsSystm
        gobjSname = New clsSname.mclsSname
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrm集計合計 = New Frm集計合計.mFrm集計合計
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gcntFP = gFrmプリント範囲.CntFP
        gdtbMain = New DataTable
        gdtbKyaku = New DataTable
        gdtbR_Kyaku = New DataTable
        mcnnMate = New Npgsql.NpgsqlConnection
        ReDim gudtCommandData(5)
    End Sub

    ''' <summary>
    ''' Starts the program; user acts on the print-range screen once it is shown and must end with a
    ''' key that closes it (F1). Returns when the program has ended.
    ''' </summary>
    Friend Sub Session(ByVal user As Action, ByVal ParamArray answers() As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
        subNew()
        Messages.Clear()
        mSeen.Clear()
        mError = Nothing
        mStart = Now
        mAnswers = New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))(answers)
        mAnswers.Insert(0, New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) f Is gFrmプリント範囲, Sub(f) user()))
        mAnswers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Name = "MessageBoxForm",
            Sub(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", C_FIELD).GetValue(f)))
                f.Close()
            End Sub))
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, AddressOf subTick
        tmr.Start()
        Try
            Dim frm As New mFrmMT1052
            Dim act As Action = Loaded
            Loaded = Nothing
            If act IsNot Nothing Then AddHandler frm.Load, Sub() act()
            frm.Show()
        Finally
            tmr.Stop()
            tmr.Dispose()
        End Try
        If mError IsNot Nothing Then Throw New Exception("job failed", mError)
    End Sub

    Private Sub subTick(ByVal sender As Object, ByVal e As EventArgs)
        mSeen.RemoveAll(Function(f) Not f.Visible)
        Dim forms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            forms.Add(f)
        Next
        If (Now - mStart).TotalSeconds > 240 Then
            mError = New TimeoutException("the job did not end")
            forms.Reverse()
            forms.ForEach(Sub(f) f.Close())
            Exit Sub
        End If
        For Each f As Form In forms
            If f.Visible AndAlso Not mSeen.Contains(f) Then
                For Each a In mAnswers
                    If a.Key.Invoke(f) Then
                        mSeen.Add(f)
                        ' A timer does not tick while its own handler runs: dialogs that this action
                        ' opens are answered by another one.
                        Dim inner As New Timer With {.Interval = 200}
                        AddHandler inner.Tick, AddressOf subTick
                        inner.Start()
                        Try
                            a.Value.Invoke(f)
                        Catch ex As Exception
                            If mError Is Nothing Then mError = ex
                            f.Close()
                            gFrmプリント範囲.Close()
                        Finally
                            inner.Dispose()
                        End Try
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>One value from the database replacement (parameters @p0, @p1, …).</summary>
    Friend Function Value(ByVal query As String, ByVal ParamArray values() As Object) As Object
        Using cnn As New Npgsql.NpgsqlConnection(C_DB)
            cnn.Open()
            Using cmd As New Npgsql.NpgsqlCommand(query, cnn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("p" & i, values(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Friend Function Sql(ByVal query As String, ByVal ParamArray values() As Object) As Decimal
        Return CDec(Value(query, values))
    End Function

    ''' <summary>The newest file of a folder.</summary>
    Friend Function Newest(ByVal folder As String) As String
        Return New DirectoryInfo(folder).GetFiles().OrderBy(Function(f) f.LastWriteTime).Last().FullName
    End Function

End Module
