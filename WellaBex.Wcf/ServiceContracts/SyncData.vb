' Serializable container that carries a sync group's metadata, a DataSet used on the client side,
' and the SyncSession between the sync calls. Assigning the DataSet rejects Nothing and switches
' that set to binary remoting format. Clear disposes the held set and empties the slot, so the
' getter returns Nothing until the next assignment. GetSerializer supplies an XmlSerializer for
' the whole class.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Microsoft.Synchronization.Data

Namespace ServiceContracts

    <Serializable()> Public Class SyncData
        Implements IHasDataSet


#Region " Properties "
        Public Property GroupMetadata() As SyncGroupMetadata
            Get
                Return _groupMetadata
            End Get
            Set(ByVal value As SyncGroupMetadata)
                _groupMetadata = value
            End Set
        End Property
        Private _groupMetadata As SyncGroupMetadata

        ''' <summary>
        ''' Each read constructs a fresh XmlSerializer; nothing is cached between calls.
        ''' </summary>
        Public Shared ReadOnly Property GetSerializer() As XmlSerializer
            Get
                Return New XmlSerializer(GetType(SyncData))
            End Get
        End Property 'GetSerializer
#End Region


#Region " Data "

        ''' <summary>
        ''' This dataset only when we are client. On server we work with data through
        ''' group table manager.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property DataSet() As DataSet Implements IHasDataSet.DataSet
            Get
                Return _dataSet
            End Get
            Set(ByVal value As DataSet)
                ' Rejecting Nothing here lets the RemotingFormat assignment below dereference the
                ' field without a check.
                If value Is Nothing Then
                    Throw New ArgumentNullException("value")
                End If

                ' The caller's DataSet instance is stored by reference, so the format change below
                ' also affects the caller's object.
                _dataSet = value

                ' we have to use binary format to lower the traffic
                _dataSet.RemotingFormat = SerializationFormat.Binary
            End Set
        End Property
        Private _dataSet As DataSet

        ''' <summary>
        ''' Exceptions from Dispose are swallowed so the field is always cleared; calling Clear on
        ''' an empty instance does nothing.
        ''' </summary>
        Public Sub Clear()
            If _dataSet IsNot Nothing Then
                Try
                    _dataSet.Dispose()
                Catch
                End Try
                _dataSet = Nothing
            End If
        End Sub

#End Region

#Region " Sync Session "

        Public Property SyncSession() As SyncSession
            Get
                Return _session
            End Get
            Set(ByVal value As SyncSession)
                _session = value
            End Set
        End Property
        Private _session As SyncSession

#End Region

    End Class

End Namespace
