''' <summary>
''' Pings the host typed in the box when the button is clicked and shows the outcome in the label:
''' the reply address and round-trip time on success, otherwise "Failed: " with the reply status or
''' the exception message, which is also how an empty box gets reported.
''' </summary>
Public Class ToolsPingDialog

    Private Sub PingHost(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PingButton.Click
        PingResultLabel.Text = "Pinging ..."
        Try
            'Mono would ping this machine for an empty address, where .NET refuses it.
            If PingHostBox.Text = "" Then Throw New ArgumentException("No address given.")
            Dim Reply As System.Net.NetworkInformation.PingReply = New System.Net.NetworkInformation.Ping().Send(PingHostBox.Text)
            If Reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                PingResultLabel.Text = "Reply from " & Reply.Address.ToString() & ": " & Reply.RoundtripTime & " ms"
            Else
                PingResultLabel.Text = "Failed: " & Reply.Status.ToString()
            End If
        Catch ex As Exception
            PingResultLabel.Text = "Failed: " & ex.Message
        End Try
    End Sub
End Class
