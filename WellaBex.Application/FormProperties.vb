' Persists a hosted control's window size as XML, one file per control type, so that a re-spawned
' control reopens at its last size. Load reads the file if it exists, and Save writes it back only
' after BoundControl has been set.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Windows.Forms

Public Class FormProperties
  Public Size As Size
  ''' <summary>
  ''' Kept out of the XML, so Size is the only value that is stored.
  ''' </summary>
  <XmlIgnore()> _
  Friend BoundControl As Control

  Private Shared Function GetFileName(ByVal c As Control) As String
    ' Each control type maps to SpawnedCtrls\<full type name>\i.xml, so all instances of a type
    ' share one size. The folder is created even when only loading.
    Dim folder_path As String = Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, Path.Combine("SpawnedCtrls", c.GetType().FullName))
    If Not Directory.Exists(folder_path) Then
      Directory.CreateDirectory(folder_path)
    End If
    Return Path.Combine(folder_path, "i.xml")
  End Function
  Public Shared Function Load(ByVal c As Control) As FormProperties
    Dim xmlFileName As String = GetFileName(c)
    If File.Exists(xmlFileName) Then
      Dim xmlFormatter As New XmlSerializer(GetType(FormProperties))
      Using fsFile As FileStream = File.Open(xmlFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Return DirectCast(xmlFormatter.Deserialize(fsFile), FormProperties)
      End Using
    End If
    Return Nothing
  End Function
  Public Sub Save()
    If BoundControl IsNot Nothing Then
      Dim xmlFormatter As New XmlSerializer(GetType(FormProperties))
      Using fs As FileStream = File.Create(GetFileName(BoundControl))
        xmlFormatter.Serialize(fs, Me)
      End Using
    End If
  End Sub
End Class
