''' <summary>
''' A settings dialog that loads ten numeric values and ten on/off flags from the current user's
''' registry, under a single subkey, into paired NumericUpDown and CheckBox controls, and writes
''' them back when OK is pressed. The constructor runs GetReg right after InitializeComponent,
''' because the controls must exist before they are filled. Setting each checkbox state there raises
''' its CheckStateChanged handler, which enables or disables the matching NumericUpDown and
''' recolours the checkbox. Only BtnOK_Click calls SaveReg and sets DialogResult to OK; Cancel
''' closes the form without writing anything.
''' </summary>
Friend Class SeriesTokutenRitsuSet
    ''' <summary>
    ''' Colour a checkbox's text takes while it is checked; the CheckStateChanged handlers apply it
    ''' to signal that the paired value is in use.
    ''' </summary>
    Dim FRCOLOR_ACTIVE As Color = Color.Red
    Dim FRCOLOR_DEACTIVE As Color = SystemColors.ControlText
    ''' <summary>
    ''' Colour restored to a checkbox when it is unchecked or indeterminate; it matches the usual
    ''' control text colour.
    ''' </summary>
    Dim FRCOLOR_NORMAL As Color = SystemColors.ControlText
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.Icon = My.Resources.SoftIcon
        ' Starts as No so that OK is set only by BtnOK_Click after a save; callers can check for
        ' OK to learn whether settings were written.
        Me.DialogResult = DialogResult.No
        Call GetReg()
    End Sub

    ''' <summary>
    ''' Reads all ten "TokutenNValue" numbers first and then the ten "TokutenN" flags, so a failure
    ''' stops everything after it. Any exception goes to ExceptionProcess and leaves the remaining
    ''' controls at their designer values.
    ''' </summary>
    Private Sub GetReg()
        Try
            ' Each value read passes the matching element of REG_INI_TOKUTEN_VALUE_ORIGINAL,
            ' converted with ToString, as the third argument; index 0 pairs with Tokuten1 and
            ' index 9 with Tokuten10. CInt throws on text that is not numeric. Assigning to Value
            ' throws ArgumentOutOfRangeException when the number lies outside the control's
            ' Minimum..Maximum range. Either error skips every later line of this method.
            NumericUpDownOriginalTokuten1.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(0).ToString))
            NumericUpDownOriginalTokuten2.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten2Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(1).ToString))
            NumericUpDownOriginalTokuten3.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(2).ToString))
            NumericUpDownOriginalTokuten4.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten4Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(3).ToString))
            NumericUpDownOriginalTokuten5.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten5Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(4).ToString))
            NumericUpDownOriginalTokuten6.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten6Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(5).ToString))
            NumericUpDownOriginalTokuten7.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten7Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(6).ToString))
            NumericUpDownOriginalTokuten8.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten8Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(7).ToString))
            NumericUpDownOriginalTokuten9.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten9Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(8).ToString))
            NumericUpDownOriginalTokuten10.Value = CInt(RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten10Value", REG_INI_TOKUTEN_VALUE_ORIGINAL(9).ToString))
            ' Flags are stored as strings, and only the exact text "1" counts as checked; "0", an
            ' empty string or anything else gives Unchecked. Passing "1" as the third argument
            ' means a flag with no saved entry is read as checked.
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1", "1") = "1" Then
                ' The CheckStateChanged event fires only when the state actually changes. If the
                ' stored state already matches the designer's initial state, the handler does not
                ' run and the NumericUpDown keeps its designer Enabled setting.
                ChkOriginalTokuten1.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten1.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten2", "1") = "1" Then
                ChkOriginalTokuten2.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten2.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3", "1") = "1" Then
                ChkOriginalTokuten3.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten3.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten4", "1") = "1" Then
                ChkOriginalTokuten4.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten4.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten5", "1") = "1" Then
                ChkOriginalTokuten5.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten5.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten6", "1") = "1" Then
                ChkOriginalTokuten6.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten6.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten7", "1") = "1" Then
                ChkOriginalTokuten7.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten7.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten8", "1") = "1" Then
                ChkOriginalTokuten8.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten8.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten9", "1") = "1" Then
                ChkOriginalTokuten9.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten9.CheckState = CheckState.Unchecked
            End If
            If RegistryCom.GetCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten10", "1") = "1" Then
                ChkOriginalTokuten10.CheckState = CheckState.Checked
            Else
                ChkOriginalTokuten10.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors GetReg with the same subkey and value names, so the two methods must stay in step
    ''' when a row is added or renamed. Numbers are written for every row, including disabled ones,
    ''' so a value entered earlier survives while its flag is off.
    ''' </summary>
    Private Sub SaveReg()
        Try
            ' Value is a Decimal, so ToString produces text such as "7". If the control ever shows
            ' decimal places, text such as "2.5" is read back through CInt with banker's rounding
            ' and becomes 2.
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1Value", NumericUpDownOriginalTokuten1.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten2Value", NumericUpDownOriginalTokuten2.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3Value", NumericUpDownOriginalTokuten3.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten4Value", NumericUpDownOriginalTokuten4.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten5Value", NumericUpDownOriginalTokuten5.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten6Value", NumericUpDownOriginalTokuten6.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten7Value", NumericUpDownOriginalTokuten7.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten8Value", NumericUpDownOriginalTokuten8.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten9Value", NumericUpDownOriginalTokuten9.Value.ToString)
            RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten10Value", NumericUpDownOriginalTokuten10.Value.ToString)
            ' Only the Checked state writes "1"; Unchecked and Indeterminate both write "0".
            ' GetReg turns "0" back into Unchecked, so an Indeterminate state does not survive a
            ' save and reload.
            If ChkOriginalTokuten1.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten1", "0")
            End If
            If ChkOriginalTokuten2.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten2", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten2", "0")
            End If
            If ChkOriginalTokuten3.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten3", "0")
            End If
            If ChkOriginalTokuten4.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten4", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten4", "0")
            End If
            If ChkOriginalTokuten5.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten5", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten5", "0")
            End If
            If ChkOriginalTokuten6.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten6", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten6", "0")
            End If
            If ChkOriginalTokuten7.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten7", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten7", "0")
            End If
            If ChkOriginalTokuten8.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten8", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten8", "0")
            End If
            If ChkOriginalTokuten9.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten9", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten9", "0")
            End If
            If ChkOriginalTokuten10.CheckState = CheckState.Checked Then
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten10", "1")
            Else
                RegistryCom.SaveCurrentUserRegistry(REG_ORIGINAL_TOKUTENRITSU_SUBKEY, "Tokuten10", "0")
            End If
        Catch ex As Exception
            ' Exceptions are handled here and not passed up, so BtnOK_Click still sets OK and
            ' closes even when some entries were not written.
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves before setting the result and closing, so a caller that sees OK can reread the
    ''' registry and get the new values. Because SaveReg catches its own errors, the Catch below
    ''' sees only failures from setting DialogResult or from Close.
    ''' </summary>
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Try
            Call SaveReg()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without calling SaveReg and without setting OK. Registry values stay as they were,
    ''' and edits made on the form are lost.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps row 1 in step with its flag. Checked shows the active colour and enables the number;
    ''' any other state restores the normal colour and disables the number. This handler also runs
    ''' during GetReg when a loaded state differs from the current one. Rows 2 to 10 repeat the same
    ''' logic, each for its own checkbox and NumericUpDown pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten1_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten1.CheckStateChanged
        Try
            If ChkOriginalTokuten1.CheckState = CheckState.Checked Then
                ChkOriginalTokuten1.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten1.Enabled = True
            Else
                ChkOriginalTokuten1.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten1.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same enable and colour rule as row 1, applied to ChkOriginalTokuten2 and
    ''' NumericUpDownOriginalTokuten2.
    ''' </summary>
    Private Sub ChkOriginalTokuten2_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten2.CheckStateChanged
        Try
            If ChkOriginalTokuten2.CheckState = CheckState.Checked Then
                ChkOriginalTokuten2.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten2.Enabled = True
            Else
                ChkOriginalTokuten2.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten2.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the third pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten3_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten3.CheckStateChanged
        Try
            If ChkOriginalTokuten3.CheckState = CheckState.Checked Then
                ChkOriginalTokuten3.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten3.Enabled = True
            Else
                ChkOriginalTokuten3.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten3.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the fourth pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten4_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten4.CheckStateChanged
        Try
            If ChkOriginalTokuten4.CheckState = CheckState.Checked Then
                ChkOriginalTokuten4.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten4.Enabled = True
            Else
                ChkOriginalTokuten4.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten4.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the fifth pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten5_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten5.CheckStateChanged
        Try
            If ChkOriginalTokuten5.CheckState = CheckState.Checked Then
                ChkOriginalTokuten5.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten5.Enabled = True
            Else
                ChkOriginalTokuten5.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten5.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the sixth pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten6_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten6.CheckStateChanged
        Try
            If ChkOriginalTokuten6.CheckState = CheckState.Checked Then
                ChkOriginalTokuten6.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten6.Enabled = True
            Else
                ChkOriginalTokuten6.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten6.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the seventh pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten7_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten7.CheckStateChanged
        Try
            If ChkOriginalTokuten7.CheckState = CheckState.Checked Then
                ChkOriginalTokuten7.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten7.Enabled = True
            Else
                ChkOriginalTokuten7.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten7.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the eighth pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten8_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten8.CheckStateChanged
        Try
            If ChkOriginalTokuten8.CheckState = CheckState.Checked Then
                ChkOriginalTokuten8.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten8.Enabled = True
            Else
                ChkOriginalTokuten8.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten8.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the ninth pair.
    ''' </summary>
    Private Sub ChkOriginalTokuten9_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten9.CheckStateChanged
        Try
            If ChkOriginalTokuten9.CheckState = CheckState.Checked Then
                ChkOriginalTokuten9.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten9.Enabled = True
            Else
                ChkOriginalTokuten9.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten9.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as row 1, applied to the tenth pair. This is the last of the ten; a new row needs
    ''' its own handler here as well as entries in GetReg and SaveReg.
    ''' </summary>
    Private Sub ChkOriginalTokuten10_CheckStateChanged(sender As Object, e As EventArgs) Handles ChkOriginalTokuten10.CheckStateChanged
        Try
            If ChkOriginalTokuten10.CheckState = CheckState.Checked Then
                ChkOriginalTokuten10.ForeColor = FRCOLOR_ACTIVE
                NumericUpDownOriginalTokuten10.Enabled = True
            Else
                ChkOriginalTokuten10.ForeColor = FRCOLOR_NORMAL
                NumericUpDownOriginalTokuten10.Enabled = False
            End If
        Catch ex As Exception
            Call ExceptionProcess(ex)
        End Try
    End Sub

End Class
