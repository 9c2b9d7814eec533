Imports Xunit
Imports Cydeto

Namespace Forms

    ''' <summary>The lock rules of Cydeto.FeatureLocks: a feature is free only while no cause locks it.</summary>
    <Collection("Cydeto.FeatureLocks")>
    Public Class FeatureLocksTests

        ''' <summary>
        ''' Calls UnlockAll for each of the four causes the tests lock with, so every test starts
        ''' unlocked whatever an earlier test left; the Collection attribute makes xUnit run these
        ''' tests one after another, since they share FeatureLocks' static state.
        ''' </summary>
        Private Shared Sub ClearAll()
            For Each cause As FeatureLocks.LockCause In {FeatureLocks.LockCause.Machine, FeatureLocks.LockCause.Network, FeatureLocks.LockCause.Document, FeatureLocks.LockCause.WebLicense}
                FeatureLocks.UnlockAll(cause)
            Next
        End Sub

        <Fact>
        Public Sub AFeatureStaysLockedUntilEveryCauseHasUnlockedIt()
            ClearAll()
            ' With no cause holding a lock, Reading is enabled.
            Xunit.Assert.True(FeatureLocks.gTTReadingEnabled)

            FeatureLocks.Lock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Machine)
            FeatureLocks.Lock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Network)
            ' LockCauses is a flag set, so two locks on one feature combine as Machine Or Network.
            Xunit.Assert.Equal(FeatureLocks.LockCause.Machine Or FeatureLocks.LockCause.Network, FeatureLocks.LockCauses(FeatureLocks.Feature.Reading))
            Xunit.Assert.False(FeatureLocks.gTTReadingEnabled)

            FeatureLocks.Unlock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Machine)
            ' Removing Machine leaves only Network, and one cause is enough to keep the feature
            ' locked.
            Xunit.Assert.Equal(FeatureLocks.LockCause.Network, FeatureLocks.LockCauses(FeatureLocks.Feature.Reading))
            Xunit.Assert.False(FeatureLocks.gTTReadingEnabled)
            ' Unlocking a cause that holds no lock changes nothing.
            FeatureLocks.Unlock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.WebLicense)
            Xunit.Assert.False(FeatureLocks.gTTReadingEnabled)

            ' With the last cause removed the flag set is empty and Reading is enabled again.
            FeatureLocks.Unlock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Network)
            Xunit.Assert.True(FeatureLocks.gTTReadingEnabled)
            ' Other features were never touched.
            Xunit.Assert.True(FeatureLocks.gTTDictEnabled)
        End Sub

        <Fact>
        Public Sub MachineSettingLocksOnlyTheMachineCause()
            ClearAll()
            FeatureLocks.Lock(FeatureLocks.Feature.Dictionary, FeatureLocks.LockCause.WebLicense)
            ' Setting machineEnabled to False adds the Machine cause next to the existing
            ' WebLicense lock rather than replacing it.
            FeatureLocks.machineEnabled(FeatureLocks.Feature.Dictionary) = False
            Xunit.Assert.False(FeatureLocks.machineEnabled(FeatureLocks.Feature.Dictionary))
            Xunit.Assert.Equal(FeatureLocks.LockCause.Machine Or FeatureLocks.LockCause.WebLicense, FeatureLocks.LockCauses(FeatureLocks.Feature.Dictionary))

            ' Enabling it on the machine leaves the web licence's lock in force.
            FeatureLocks.machineEnabled(FeatureLocks.Feature.Dictionary) = True
            Xunit.Assert.True(FeatureLocks.machineEnabled(FeatureLocks.Feature.Dictionary))
            Xunit.Assert.False(FeatureLocks.gTTDictEnabled)
            ' Clears again so later tests in the collection see no leftover locks.
            ClearAll()
        End Sub

        <Fact>
        Public Sub HelpToyFlagsNameTheLockedReadingFeatures()
            ClearAll()
            ' HelpToyFeatureLocks is a Short of flags, zero while nothing is locked.
            Xunit.Assert.Equal(0S, FeatureLocks.HelpToyFeatureLocks)
            FeatureLocks.Lock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.Document)
            FeatureLocks.Lock(FeatureLocks.Feature.Spelling, FeatureLocks.LockCause.Machine)
            ' Outline is locked too, yet the expected value names only Reading and Spelling, so an
            ' Outline lock adds no flag here.
            FeatureLocks.Lock(FeatureLocks.Feature.Outline, FeatureLocks.LockCause.Machine)
            ' Reading locked by Document and Spelling locked by Machine both show, so any cause
            ' sets the flag.
            Xunit.Assert.Equal(CShort(FeatureLocks.HelpToyLock.Reading Or FeatureLocks.HelpToyLock.Spelling), FeatureLocks.HelpToyFeatureLocks)
            ClearAll()
        End Sub
    End Class

End Namespace
