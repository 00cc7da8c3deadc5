Imports System.Collections.ObjectModel

''' <summary>
''' Items are whole "key#value" strings. Adding a second item with the same key part throws, and an
''' item without "#" is keyed by its whole text.
''' </summary>
Public Class LicenseFileDataNodeAdditionalData
    Inherits KeyedCollection(Of String, String)

    Protected Overrides Function GetKeyForItem(ByVal item As String) As String

        'The data in the AdditionalDataNode is always like "keyName#KeyValue", so let's return the keyName, which is assumed to be
        'unique and do not clash with any of the key names of the other items in this collection.
        Return item.Split("#")(0)
    End Function

End Class
