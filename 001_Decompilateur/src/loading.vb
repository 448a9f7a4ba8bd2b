''' <summary>
''' Progress window with two bars and several labels, all driven by the caller through properties.
''' The pbar_tot_ properties drive ProgressBar1, and the pbar_sub_ properties drive ProgressBar2.
''' Set each maximum before pushing values.
''' </summary>
Friend Class loading
    Property pbar_sub_inc() As Integer
        Get
            Return ProgressBar2.Value
        End Get
        Set(ByVal Value As Integer)
            ' A value above the maximum is ignored, not clamped: with Maximum 10, setting 12
            ' leaves the bar as it was.
            If Value <= ProgressBar2.Maximum Then ProgressBar2.Value = Value
        End Set
    End Property
    WriteOnly Property pbar_sub_maximum() As Integer
        Set(ByVal Value As Integer)
            ' If the new maximum is below the current value, the ProgressBar lowers its value to
            ' match.
            ProgressBar2.Maximum = Value
        End Set
    End Property
    Property pbar_tot_inc() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal Value As Integer)
            ' This uses the same guard as pbar_sub_inc, but against ProgressBar1's maximum.
            If Value <= ProgressBar1.Maximum Then ProgressBar1.Value = Value
        End Set
    End Property
    WriteOnly Property pbar_tot_maximum() As Integer
        Set(ByVal Value As Integer)
            ProgressBar1.Maximum = Value
        End Set
    End Property
    WriteOnly Property set_text_info() As String
        Set(ByVal Value As String)
            text_info.Text = Value
        End Set
    End Property
    WriteOnly Property set_text_sub() As String
        Set(ByVal Value As String)
            text_sub.Text = Value
        End Set
    End Property
    WriteOnly Property set_text_tot() As String
        Set(ByVal Value As String)
            text_tot.Text = Value
        End Set
    End Property
    WriteOnly Property set_text_current() As String
        Set(ByVal Value As String)
            text_current.Text = Value
        End Set
    End Property
    WriteOnly Property set_text_current_obj() As String
        Set(ByVal Value As String)
            text_current_obj.Text = Value
        End Set
    End Property
End Class
