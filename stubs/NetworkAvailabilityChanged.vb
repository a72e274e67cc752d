' Stand-in for WindowsFormsApplicationBase.NetworkAvailabilityChanged, which Mono's Visual Basic
' run-time stores but never raises. Under Mono only, it passes
' System.Net.NetworkInformation.NetworkChange.NetworkAvailabilityChanged on to
' MyApplication_NetworkAvailabilityChanged, on the main form's thread.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If Type.GetType("Mono.Runtime") IsNot Nothing Then
                AddHandler NetworkChange.NetworkAvailabilityChanged, Sub(s, a) NetworkAvailabilityChangedOnMainForm(a.IsAvailable)
            End If
        End Sub

        Friend Sub NetworkAvailabilityChangedOnMainForm(ByVal available As Boolean)
            Me.MainForm.BeginInvoke(New Microsoft.VisualBasic.Devices.NetworkAvailableEventHandler(AddressOf MyApplication_NetworkAvailabilityChanged), Me, New Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs(available))
        End Sub

    End Class
End Namespace
