' Stands in for DevExpress.XtraSplashScreen.SplashScreenManager: creates the wait form type it is given, shows it over the
' parent form and passes caption / description to the form's SetCaption / SetDescription methods.
Imports System.Reflection
Imports System.Windows.Forms

Namespace DevExpress.XtraSplashScreen

    Public Enum ParentFormState
        Unlocked = 0
        Locked = 1
    End Enum

    Public Class SplashScreenManager

        Private Shared ReadOnly s_default As New SplashScreenManager()
        Private m_form As Form
        Private m_parent As Form
        Private m_lockedParent As Boolean

        ''' <summary>The manager of the wait form (one at a time, as the code uses it).</summary>
        Public Shared ReadOnly Property [Default] As SplashScreenManager
            Get
                Return s_default
            End Get
        End Property

        Public Shared ReadOnly Property IsSplashFormVisible As Boolean
            Get
                Return s_default.m_form IsNot Nothing AndAlso Not s_default.m_form.IsDisposed AndAlso s_default.m_form.Visible
            End Get
        End Property

        Public Shared Sub ShowForm(ByVal formType As Type)
            ShowForm(Nothing, formType, True, True, False, ParentFormState.Unlocked)
        End Sub

        Public Shared Sub ShowForm(ByVal formType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean)
            ShowForm(Nothing, formType, useFadeIn, useFadeOut, False, ParentFormState.Unlocked)
        End Sub

        Public Shared Sub ShowForm(ByVal parentForm As Form, ByVal formType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean)
            ShowForm(parentForm, formType, useFadeIn, useFadeOut, False, ParentFormState.Unlocked)
        End Sub

        Public Shared Sub ShowForm(ByVal parentForm As Form, ByVal formType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean,
                                   ByVal throwExceptionIfAlreadyOpened As Boolean)
            ShowForm(parentForm, formType, useFadeIn, useFadeOut, throwExceptionIfAlreadyOpened, ParentFormState.Unlocked)
        End Sub

        ''' <summary>Creates and shows the wait form (centred on the parent; Locked disables the parent until CloseForm).</summary>
        Public Shared Sub ShowForm(ByVal parentForm As Form, ByVal formType As Type, ByVal useFadeIn As Boolean, ByVal useFadeOut As Boolean,
                                   ByVal throwExceptionIfAlreadyOpened As Boolean, ByVal parentState As ParentFormState)
            If formType Is Nothing OrElse Not GetType(Form).IsAssignableFrom(formType) Then
                Throw New ArgumentException("The splash form type must be a Form.", NameOf(formType))
            End If
            Dim ui As Control = UiControl(parentForm)
            If ui IsNot Nothing AndAlso ui.InvokeRequired Then
                ui.Invoke(New Action(Sub() ShowForm(parentForm, formType, useFadeIn, useFadeOut, throwExceptionIfAlreadyOpened, parentState)))
                Return
            End If
            If IsSplashFormVisible Then
                If throwExceptionIfAlreadyOpened Then Throw New InvalidOperationException("The splash form has already been opened.")
                Return
            End If
            ' The wait form runs its own message loop on its own thread (as the original does), so it keeps
            ' painting while the caller's thread does the long job.
            Dim ready As New Threading.ManualResetEvent(False)
            Dim startPos As Drawing.Point? = Nothing
            If parentForm IsNot Nothing AndAlso Not parentForm.IsDisposed AndAlso parentForm.Visible Then
                startPos = New Drawing.Point(parentForm.Left + parentForm.Width \ 2, parentForm.Top + parentForm.Height \ 2)
                If parentState = ParentFormState.Locked Then
                    parentForm.Enabled = False
                    s_default.m_lockedParent = True
                End If
            End If
            s_default.m_parent = parentForm
            Dim th As New Threading.Thread(
                Sub()
                    Dim frm As Form = DirectCast(Activator.CreateInstance(formType), Form)
                    frm.ShowInTaskbar = False
                    ' A designed form is named after its class; code looks the wait form up by that name.
                    If String.IsNullOrEmpty(frm.Name) Then frm.Name = formType.Name
                    If startPos.HasValue Then
                        frm.StartPosition = FormStartPosition.Manual
                        frm.Location = New Drawing.Point(startPos.Value.X - frm.Width \ 2, startPos.Value.Y - frm.Height \ 2)
                    End If
                    AddHandler frm.Shown, Sub() ready.Set()
                    s_default.m_form = frm
                    Application.Run(frm)
                    ready.Set()
                End Sub)
            th.IsBackground = True
            th.SetApartmentState(Threading.ApartmentState.STA)
            th.Start()
            ready.WaitOne(5000)
        End Sub

        Public Shared Sub CloseForm()
            CloseForm(True)
        End Sub

        ''' <summary>Closes the wait form and gives the parent back its input.</summary>
        Public Shared Sub CloseForm(ByVal throwExceptionIfAlreadyClosed As Boolean)
            Dim frm As Form = s_default.m_form
            If frm Is Nothing OrElse frm.IsDisposed Then
                s_default.m_form = Nothing
                If throwExceptionIfAlreadyClosed Then Throw New InvalidOperationException("The splash form has already been closed.")
                Return
            End If
            s_default.m_form = Nothing
            If s_default.m_lockedParent AndAlso s_default.m_parent IsNot Nothing AndAlso Not s_default.m_parent.IsDisposed Then
                s_default.m_parent.Enabled = True
            End If
            s_default.m_lockedParent = False
            s_default.m_parent = Nothing
            Try
                If frm.IsHandleCreated Then frm.Invoke(New Action(AddressOf frm.Close)) Else frm.Close()
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Public Sub SetWaitFormCaption(ByVal caption As String)
            SendToForm("SetCaption", caption)
        End Sub

        Public Sub SetWaitFormDescription(ByVal description As String)
            SendToForm("SetDescription", description)
        End Sub

        ''' <summary>Calls the wait form's SetCaption / SetDescription (nothing when no form is open).</summary>
        Private Sub SendToForm(ByVal method As String, ByVal text As String)
            Dim frm As Form = m_form
            If frm Is Nothing OrElse frm.IsDisposed Then Return
            Dim mi As MethodInfo = frm.GetType().GetMethod(method, BindingFlags.Public Or BindingFlags.Instance, Nothing, New Type() {GetType(String)}, Nothing)
            If mi Is Nothing Then Return
            Try
                frm.Invoke(New Action(Sub()
                                          mi.Invoke(frm, New Object() {text})
                                          frm.Refresh()
                                      End Sub))
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Private Shared Function UiControl(ByVal parentForm As Form) As Control
            If parentForm IsNot Nothing AndAlso parentForm.IsHandleCreated Then Return parentForm
            For Each f As Form In Application.OpenForms
                If f.IsHandleCreated Then Return f
            Next
            Return Nothing
        End Function

    End Class

End Namespace
