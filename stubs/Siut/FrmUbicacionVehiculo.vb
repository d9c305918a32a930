' Stand-in for SIUT's vehicle map (modSiut.FrmUbicacionVehiculo), the remote vehicle-tracking
' service that shows where a depot's vehicle is. It signs in with the SIUT user and key it is
' given and, instead of the map, shows the vehicle and a position worked out from its number;
' "Usar ubicación" hands that position back in Tag ("latitud,longitud").
Imports System.Globalization

Namespace modSiut

    Public Class FrmUbicacionVehiculo
        Inherits Form

        Private ReadOnly lblVehiculo As New Label With {.Dock = DockStyle.Top, .Height = 60, .TextAlign = ContentAlignment.MiddleCenter}
        Private WithEvents btnUsar As New Button With {.Text = "Usar ubicación", .Dock = DockStyle.Bottom, .Height = 30}
        Private ReadOnly punto As String

        Public Sub New(vehiculo As Integer, usuario As String, clave As String)
            Text = "Ubicación del vehículo " & vehiculo
            Size = New Size(300, 140)
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            Controls.Add(lblVehiculo)
            Controls.Add(btnUsar)
            If String.IsNullOrWhiteSpace(usuario) OrElse String.IsNullOrWhiteSpace(clave) Then
                lblVehiculo.Text = "SIUT: falta el usuario o la clave."
                btnUsar.Enabled = False
                Exit Sub
            End If
            ' A position near the city, different for each vehicle.
            Dim lat = -27.46 - (vehiculo Mod 100) / 1000.0
            Dim lon = -58.83 - (vehiculo Mod 37) / 1000.0
            punto = lat.ToString("0.000000", CultureInfo.InvariantCulture) & "," & lon.ToString("0.000000", CultureInfo.InvariantCulture)
            lblVehiculo.Text = "Vehículo " & vehiculo & vbCrLf & punto
        End Sub

        Private Sub btnUsar_Click(sender As Object, e As EventArgs) Handles btnUsar.Click
            Tag = punto
            Close()
        End Sub

    End Class

End Namespace
