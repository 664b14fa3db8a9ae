''' <summary>
''' Pairs user and group Guid arrays; both are Nothing until assigned.
''' </summary>
Public Structure SupervisionScope
  Public Property UserIds As Guid()
  Public Property GroupIds As Guid()
End Structure
