''' <summary>
''' Pairs an OK and a Cancel button, records which one was pressed, and raises OKPressed or
''' CancelPressed, so a host can either read the OK, Cancel and Waiting flags or handle the events.
''' Each click clears Waiting and sets exactly one of OK and Cancel. When the control is put on a
''' parent, it climbs the parent chain to the enclosing form and makes these buttons that form's
''' accept and cancel buttons, so Enter and Escape press them.
''' </summary>
Public Class ucOKCancel
    Public Event CancelPressed()
    Public Event OKPressed()

    Dim mblnCancel As Boolean
    Dim mblnOK As Boolean
    Dim mblnWaiting As Boolean

    Public ReadOnly Property Cancel() As Boolean
        Get
            Cancel = mblnCancel
        End Get
    End Property

    Public ReadOnly Property OK() As Boolean
        Get
            OK = mblnOK
        End Get
    End Property

    Public ReadOnly Property Waiting() As Boolean
        Get
            Waiting = mblnWaiting
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        mblnCancel = False
        mblnOK = True
        mblnWaiting = False
        RaiseEvent OKPressed()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        mblnCancel = True
        mblnOK = False
        mblnWaiting = False
        RaiseEvent CancelPressed()

    End Sub

    Public ReadOnly Property OKButton() As Button
        Get
            OKButton = OK_Button
        End Get
    End Property

    Public ReadOnly Property CancelButton() As Button
        Get
            CancelButton = Cancel_Button
        End Get
    End Property

    Private Sub ucOKCancel_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        ' Any exception raised while walking or wiring the parents is caught and ignored, so a
        ' failure leaves the form's buttons as they were.
        Try
            ' At most ten ancestors are checked. A control nested three panels deep finds its form
            ' on the fourth step, but a chain of more than ten containers stops without wiring
            ' anything.
            Dim lngMaxParentLevelsToTry As Long = 10
            Dim lngLevelsTried As Long = 0
            Dim objParent As Control = Me.Parent

            Do While objParent IsNot Nothing
                If lngLevelsTried = lngMaxParentLevelsToTry Then
                    Exit Do
                End If

                If TypeOf objParent Is Form Then
                    With CType(objParent, Form)
                        .AcceptButton = OK_Button
                        ' Inside the With block, CancelButton is this control's own property,
                        ' which returns Cancel_Button, and not the form's member.
                        .CancelButton = CancelButton
                        GoTo SetButtonsExit
                    End With

                End If
                objParent = objParent.Parent
                lngLevelsTried = lngLevelsTried + 1
            Loop
SetButtonsExit:

        Catch ex As Exception

        End Try
    End Sub
End Class
