''' <summary>
''' An account as a lookup passes it around (Account.GetSerializedInfo fills it): its values with
''' the primary branch's address, who it is shared with, its product and type ids and its detail
''' values. The members are fields, so Info's parts can be set in place.
''' </summary>
Partial Public Structure AccountFullInfo
    Public Info As AccountClassInfo
    Public SharedWith As SharedPermissionIds?
    Public ProductIds As Guid()
    Public TypeIds As Guid()
    Public DetailDatas As AccountDetailDatas
    ''' <summary>The account's coords that hold a value (only where coords are supported), as the account search reads them.</summary>
    Public Coords As ContactCoordInfo()
End Structure
