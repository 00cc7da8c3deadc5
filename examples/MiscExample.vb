Imports Lorvivex.LicenseManagementSystem.Misc
Imports Lorvivex.LicenseManagementSystem.Misc.Main

''' <summary>
''' Misc: serialize, encrypt, hash, and read a licence file through the IoC container.
''' </summary>
Module MiscExample
    Sub Run()
        Dim serializer As New Serializer()
        Dim data As New DataDistributor With {.UserName = "distribuidor", .Password = "secreto"}
        Dim bytes = serializer.BinarySerializeToByteArray(data)
        ' Substring(0, 24) below needs this hash string to have at least 24 characters.
        Dim hash = New HashCalculator().getMD5Hash("passphrase")
        ' When those 24 characters are ASCII, their UTF-8 bytes form a 24-byte three-key TripleDES
        ' key. The IV has 8 bytes, one TripleDES block.
        Dim des As New TripleDes(Text.Encoding.UTF8.GetBytes(hash.Substring(0, 24)), {8, 7, 6, 5, 4, 3, 2, 1})
        ' The round trip goes serialize, encrypt, decrypt, deserialize. The user name printed
        ' shows that it survived each step.
        Dim back = serializer.BinaryDeserializeFromByteArray(Of DataDistributor)(des.Decrypt(des.Encrypt(bytes)))
        Console.WriteLine("Distributor after encryption round trip: " & back.UserName)
        Console.WriteLine("SHA-512 of 'abc': " & New HashCalculator().CalculateStringHashSHA512("abc").Substring(0, 16) & "...")
        Console.WriteLine("Licence key: " & New RandomKeysGenerator().Generate())
        Console.WriteLine("Password: " & New RandomPasswordGenerator().Generate())

        Dim license As New LicenseFile()
        license.RootNode.UniqueIdComputer = "OTHER-PC"
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "example.lic")
        license.XMLSerializeToDisk(path)
        Dim loaded As New LicenseFile()
        loaded.XMLDeSerializeFromDisk(path)
        Console.WriteLine("Licence file for this machine: " & loaded.CheckIdUnique("THIS-PC"))
        ' No data node is added to this file, so the lookup has no product entry written here to
        ' match.
        Console.WriteLine("Licence for Gestor 1: " & If(loaded.CheckForExecuteVersion("Gestor", 1, 1) Is Nothing, "none", "found"))
    End Sub
End Module
