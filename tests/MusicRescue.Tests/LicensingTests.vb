Imports MusicRescue

Public Class LicensingTests

	<Fact>
	Public Sub SerialNumberThatWasNotMadeForTheNameIsRejected()
		Dim _client As KNLicensingClient = KNLicensingClient.sharedInstance()
		' Neither serial was made for "Jane Doe", one has four groups and one two, and empty
		' strings must be refused as well.
		Assert.False(_client.serialNumberIsValid("1A2B-3C4D-5E6F-7A8B", "Jane Doe", Nothing, "MRW4"))
		Assert.False(_client.serialNumberIsValid("1A2B-3C4D", "Jane Doe", Nothing, "MRW4"))
		Assert.False(_client.serialNumberIsValid("", "Jane Doe", "", "MRW4"))
	End Sub

End Class
