''' <summary>
''' Carries a settable CryptoKeyInfo key for the implementer.
''' </summary>
Public Interface IEncryptable
	Property CryptoKey As CryptoKeyInfo
End Interface
