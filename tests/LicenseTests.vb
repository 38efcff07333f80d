''' <summary>
''' Checks the licence gate against an emptied Mono registry store: no licence is found, and a key
''' that decrypts but is not the licence key gives False, shows only the licence-key error and still
''' stores nothing that passes.
''' </summary>
Public Class LicenseTests

    Private Shared ReadOnly m_strStore As String = _
        Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono", "registry")

    <Fact>
    Public Sub EmptyRegistryIsUnlicensedAndAWrongKeyWritesNothingThatPasses()
        Assert.StartsWith("/tmp/mideLin-tests-home", m_strStore)
        If Directory.Exists(m_strStore) Then Directory.Delete(m_strStore, True)
        Assert.False(License.getLicense())

        ' Well formed (it decrypts), but not a licence key.
        Dim strKey As String = UtilShared.EncryptRegString("12552413DueEufHftgpobBjqFqGqm")
        Dim bln As Boolean = True
        Dim shown As List(Of String) = Ui.Run(Sub() bln = License.entry(strKey), DialogResult.OK)

        Assert.False(bln)
        Assert.Equal({Msg.getMsg(eMsg.ERR_LICENSE_KEY)}, shown)
        Assert.False(License.getLicense())
    End Sub

End Class
