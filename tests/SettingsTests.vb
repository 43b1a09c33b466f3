Imports System.Reflection

Public Class SettingsTests

    ''' <summary>
    ''' Gives every writable property a value of its own (booleans alternate), so that two settings
    ''' saved under one key or read from the wrong key show up.
    ''' </summary>
    Private Shared Sub FillDistinct(ByVal pObject As Object)
        ' i counts writable properties only, so the third one gets "value 3", 103 or False by its
        ' type; properties of any other type keep their defaults.
        Dim i As Integer = 0
        For Each lProp As PropertyInfo In pObject.GetType().GetProperties()
            If Not lProp.CanWrite Then Continue For
            i += 1
            If lProp.PropertyType Is GetType(String) Then lProp.SetValue(pObject, "value " & i)
            If lProp.PropertyType Is GetType(Integer) Then lProp.SetValue(pObject, 100 + i)
            If lProp.PropertyType Is GetType(Boolean) Then lProp.SetValue(pObject, i Mod 2 = 0)
        Next
    End Sub

    Private Shared Sub AssertSame(ByVal pExpected As Object, ByVal pActual As Object)
        For Each lProp As PropertyInfo In pExpected.GetType().GetProperties()
            ' Equals here is the shared Object.Equals, so two Nothing values match and boxed
            ' integers compare by value; every property is compared, read-only ones included, and
            ' its name is the failure message.
            Assert.True(Equals(lProp.GetValue(pExpected), lProp.GetValue(pActual)), lProp.Name)
        Next
    End Sub

    <Fact>
    Public Sub ProfileRoundTripsThroughAnXmlElement()
        Dim lSaved As New AppSettingsScheduler
        FillDistinct(lSaved)
        Dim lDoc As New XmlDocument
        Dim lEle As XmlElement = lDoc.CreateElement("Scheduler")
        lSaved.Save(lEle)
        Dim lLoaded As New AppSettingsScheduler
        lLoaded.Load(lEle)
        AssertSame(lSaved, lLoaded)

        ' A profile whose lists were never set still writes every attribute.
        Dim lUnset As New AppSettingsScheduler With {.ExecutePowerSleepAlter = True}
        ' A new element keeps the first round's attributes from answering the second Load.
        lEle = lDoc.CreateElement("Scheduler")
        lUnset.Save(lEle)
        lLoaded = New AppSettingsScheduler
        lLoaded.Load(lEle)
        Assert.True(lLoaded.ExecutePowerSleepAlter)
    End Sub

    <Fact>
    Public Sub SettingsFileKeepsProfilesMailboxesAndTraceSettings()
        ' Without the delete, settings from an earlier test would still be in the file.
        ClearSettings()
        Dim lSettings As New AppSettingsCollection
        Dim lProfile As New AppSettingsScheduler
        Dim lMailbox As New AppSettingsMailbox
        FillDistinct(lProfile)
        FillDistinct(lMailbox)
        lSettings.TraceLevel = 7
        lSettings.TraceSoundNetActive = True
        ' Both are keyed by their own name properties, which FillDistinct set to distinct strings.
        lSettings.SettingsScheduler(lProfile.SchedulerServiceName) = lProfile
        lSettings.SettingsMailbox(lMailbox.MailboxName) = lMailbox
        lSettings.Save()

        ' A new collection reads what Save wrote, so these asserts check the stored file rather
        ' than the first object.
        Dim lRead As New AppSettingsCollection
        Assert.Equal(7, lRead.TraceLevel)
        Assert.True(lRead.TraceSoundNetActive)
        AssertSame(lProfile, lRead.SettingsScheduler(lProfile.SchedulerServiceName))
        AssertSame(lMailbox, lRead.SettingsMailbox(lMailbox.MailboxName))
    End Sub

End Class
