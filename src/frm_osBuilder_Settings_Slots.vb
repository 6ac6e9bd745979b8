''' <summary>
''' Edits four 32-bit slot boundaries shown as eight-digit hex text boxes. A caller sets the
''' properties before showing the dialog, which fills the boxes. On OK the text is parsed as hex and
''' range-checked, and only then copied into the backing fields, so the getters return the accepted
''' values after DialogResult.OK. The preset button and Cancel never touch the fields.
''' </summary>
Public Class frm_osBuilder_Settings_Slots

    Private _s0bound As UInt32
    Property S0Bound() As UInt32
        Get
            Return _s0bound
        End Get
        Set(ByVal value As UInt32)
            ' Keeps the field and the box in step; the OK handler assigns the fields directly
            ' instead, so the accepted text is not reformatted.
            _s0bound = value
            Me.txtRelocSlot0.Text = HexSTR(value, 8, False)
        End Set
    End Property

    Private _s1bound As UInt32
    Property S1Bound() As UInt32
        Get
            Return _s1bound
        End Get
        Set(ByVal value As UInt32)
            _s1bound = value
            Me.txtRelocSlot1.Text = HexSTR(value, 8, False)
        End Set
    End Property

    Private _s60bound As UInt32
    Property S60Bound() As UInt32
        Get
            Return _s60bound
        End Get
        Set(ByVal value As UInt32)
            _s60bound = value
            Me.txtRelocSlot60.Text = HexSTR(value, 8, False)
        End Set
    End Property

    Private _s61bound As UInt32
    Property S61Bound() As UInt32
        Get
            Return _s61bound
        End Get
        Set(ByVal value As UInt32)
            _s61bound = value
            Me.txtRelocSlot61.Text = HexSTR(value, 8, False)
        End Set
    End Property


    Private Sub btnSlotsBounds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlotsBounds.Click
        Dim prompt As String = "Установить значения минимальных границ слотов (по рекомендациям MS)?"
        Dim rs As DialogResult = MessageBox.Show(prompt, _
                                  Me.Text, _
                                  MessageBoxButtons.YesNo, _
                                  MessageBoxIcon.Question, _
                                  MessageBoxDefaultButton.Button1)

        If rs = Windows.Forms.DialogResult.No Then Exit Sub

        ' Only the boxes change here, and each preset lies inside the window OK checks for its
        ' slot, e.g. &H2020000 is between &H2000000 and &H4000000.
        Me.txtRelocSlot0.Text = HexSTR(&H60000UI, 8, False)
        Me.txtRelocSlot1.Text = HexSTR(&H2020000UI, 8, False)
        Me.txtRelocSlot60.Text = HexSTR(&H78020000UI, 8, False)
        Me.txtRelocSlot61.Text = HexSTR(&H7A020000UI, 8, False)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Dim s0b, s1b, s60b, s61b As UInt32
            ' Text that is not hex or has more than eight digits throws, which lands in the Catch
            ' below.
            s0b = Convert.ToUInt32(Me.txtRelocSlot0.Text, 16)
            s1b = Convert.ToUInt32(Me.txtRelocSlot1.Text, 16)
            s60b = Convert.ToUInt32(Me.txtRelocSlot60.Text, 16)
            s61b = Convert.ToUInt32(Me.txtRelocSlot61.Text, 16)

            ' Each window is half-open: &H60000 passes, but &H2000000 itself is rejected for slot
            ' 0.
            If s0b < &H10000 Or s0b >= &H2000000 Then Throw New Exception
            If s1b < &H2000000 Or s1b >= &H4000000 Then Throw New Exception
            If s60b < &H78000000 Or s60b >= &H7A000000 Then Throw New Exception
            If s61b < &H7A000000 Or s61b >= &H7C000000 Then Throw New Exception
        Catch ex As Exception
            Dim prompt As String = "Недопустимое значение границы слота"
            MessageBox.Show(prompt, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' The dialog stays open with the fields unchanged, so the user can correct the text.
            Exit Sub
        End Try
        ' Re-parsing text that already passed the checks above cannot throw here.
        _s0bound = Convert.ToUInt32(Me.txtRelocSlot0.Text, 16)
        _s1bound = Convert.ToUInt32(Me.txtRelocSlot1.Text, 16)
        _s60bound = Convert.ToUInt32(Me.txtRelocSlot60.Text, 16)
        _s61bound = Convert.ToUInt32(Me.txtRelocSlot61.Text, 16)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
