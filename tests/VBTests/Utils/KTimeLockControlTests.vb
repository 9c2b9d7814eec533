Imports Microsoft.Win32
Imports Xunit

Namespace Utils

    Public Class KTimeLockControlTests
        <Fact>
        Public Sub TrialRunsOnFirstStartAndExpiresAfterItsDays()
            ' A GUID in the product name gives each run its own registry key.
            Dim tl As New KUtils.KTimeLockControl() With {.Product = "Test " & Guid.NewGuid().ToString("N"), .DaysInTrialPeriod = 30}
            Assert.True(tl.IsDemoVersion)
            Assert.NotEqual("", tl.EncodedProduct)
            Assert.False(tl.TrialPeriodStarted())
            ' The key is built from EncodedProduct so that SetStart and the cleanup reach the key
            ' that Start writes.
            Dim key As String = "SOFTWARE\DALNELIO\" & tl.EncodedProduct
            Try
                tl.Start()
                Assert.True(tl.Started)
                Assert.True(tl.TrialPeriodStarted())
                Assert.False(tl.TrialPeriodExpired())
                ' 30 days × 1440 minutes = 43200; the lower bound allows two minutes for the time
                ' the test takes.
                Assert.InRange(tl.MinutesLeftInTrialPeriod, 30 * 1440 - 2, 30 * 1440)

                ' A second start keeps the first recorded start.
                tl.Stop()
                ' Moving TrialStart 29 days back leaves about 1 day, that is 1440 minutes, hence
                ' 1438 to 1441.
                SetStart(key, DateTime.UtcNow.AddDays(-29))
                tl.Start()
                Assert.False(tl.TrialPeriodExpired())
                Assert.InRange(tl.MinutesLeftInTrialPeriod, 1438, 1441)

                ' At 31 days back, with no restart, the trial reports expired with 0 minutes, so
                ' each query reads the stored start again.
                SetStart(key, DateTime.UtcNow.AddDays(-31))
                Assert.True(tl.TrialPeriodExpired())
                Assert.Equal(0, tl.MinutesLeftInTrialPeriod)
                tl.Stop()
            Finally
                ' Both hives are cleaned with errors ignored, since the key may exist in only one
                ' of them or the write may have been refused.
                For Each root In {Registry.LocalMachine, Registry.CurrentUser}
                    Try : root.DeleteSubKeyTree(key, False) : Catch : End Try
                Next
            End Try
        End Sub

        Private Shared Sub SetStart(key As String, t As DateTime)
            ' UTC time in invariant culture and a fixed pattern, so the text does not depend on
            ' the machine's locale.
            Dim text As String = t.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            For Each root In {Registry.LocalMachine, Registry.CurrentUser}
                ' Each hive is tried on its own: opening LocalMachine for writing can throw, and
                ' an absent key gives Nothing.
                Try
                    Using k = root.OpenSubKey(key, True)
                        If k IsNot Nothing Then k.SetValue("TrialStart", text)
                    End Using
                Catch
                End Try
            Next
        End Sub
    End Class

End Namespace
