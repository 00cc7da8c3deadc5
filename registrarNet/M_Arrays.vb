''' <summary>
''' Holds unrelated helpers: compacting arrays by closing Nothing gaps (one variant also moves
''' controls into the freed positions), filtering strings down to allowed characters, a reversible
''' escaping of characters not allowed in file names, and creating or recursively copying
''' directories. convNombreFicheroAStr undoes the underscore codes that adaptStrANombreFichero
''' writes. The CopiarDirectorio overloads chain down to the four-argument one, which recurses into
''' subdirectories. The members share no state.
''' </summary>
Public Module M_Arrays

    ''' <summary>
    ''' Works in place, sliding each entry after the first Nothing back by the number of Nothing
    ''' entries seen so far. Correccion is raised only after the shift, so at index i it counts the
    ''' gaps before i.
    ''' </summary>
    Public Function EliminarNulos(ByRef Array As Object()) As Integer

        If Not Array Is Nothing Then

            Dim Correccion As Integer
            Dim Inicia As Boolean

            Correccion = 0
            For i As Integer = 0 To Array.Length - 1
                If Inicia = True Then
                    Array(i - Correccion) = Array(i)
                End If

                If Array(i) Is Nothing Then
                    Inicia = True
                    Correccion += 1
                End If
            Next
            ' Returns the index of the last kept entry, not a count, and later slots keep their
            ' old contents. Example: {A, Nothing, B, Nothing, C} becomes {A, B, C, Nothing, C} and
            ' returns 5 - 3 = 2. An empty or all-Nothing array also gives -1.
            Return Array.Length - (Correccion + 1)

        End If
        Return -1

    End Function
    ''' <summary>
    ''' Same compaction for controls. After the first null, each moved control takes the location
    ''' held in Posicion and passes its old one on, so posicionInicial should be where the first gap
    ''' was.
    ''' </summary>
    Public Function EliminarNulos(ByRef Array As Windows.Forms.Control(), ByVal posicionInicial As System.Drawing.Point) As Integer

        If Not Array Is Nothing Then
            Dim Posicion As Drawing.Point = posicionInicial
            Dim aux As Drawing.Point
            Dim Correccion As Integer
            Dim Inicia As Boolean

            Correccion = 0
            For i As Integer = 0 To Array.Length - 1
                ' Unlike the Object overload, Nothing entries are not copied forward; only
                ' controls are moved and repositioned.
                If Inicia = True AndAlso Array(i) IsNot Nothing Then
                    aux = Array(i).Location
                    Array(i).Location = Posicion
                    Posicion = aux

                    Array(i - Correccion) = Array(i)
                End If

                If Array(i) Is Nothing Then
                    Inicia = True
                    Correccion += 1
                End If
            Next
            ' Same rule as the Object overload: the last index of the compacted part, or -1 when
            ' nothing remains.
            Return Array.Length - (Correccion + 1)

        End If
        Return -1

    End Function

    Public Function quitarCaracteresRaros(ByVal str As String) As String
        Return quitarCaracteresRaros(str, False)
    End Function
    ''' <summary>
    ''' Keeps letters, digits, punctuation and separators (space included) and drops symbols and
    ''' control characters, so "a+b $1" becomes "ab 1". With TabYEnter, tab, CR and LF are kept
    ''' before that test can reject them.
    ''' </summary>
    Public Function quitarCaracteresRaros(ByVal str As String, ByVal TabYEnter As Boolean) As String
        Dim strReturn As String = ""
        Dim c As Char
        For Each c In str
            If TabYEnter = True Then
                If Asc(c) = 9 OrElse c = vbCr OrElse c = vbLf Then
                    strReturn &= c
                    Continue For
                End If
            End If
            If Not Char.IsControl(c) AndAlso (Char.IsLetterOrDigit(c) OrElse Char.IsPunctuation(c) OrElse Char.IsSeparator(c)) Then
                strReturn &= c
            ElseIf Asc(c) = 63 Then
                strReturn &= "-"
            End If
        Next
        Return strReturn
    End Function
    ''' <summary>
    ''' Keeps only ASCII digits and letters (codes 48-57, 65-90, 97-122), uppercased, so
    ''' "12.345.678-z" becomes "12345678Z".
    ''' </summary>
    Public Function NIFCIF(ByVal str As String) As String
        Dim strReturn As String = ""
        Dim c As Char
        For Each c In str
            If (Asc(c) > 47 AndAlso Asc(c) < 58) OrElse _
                (Asc(c) > 64 AndAlso Asc(c) < 91) OrElse _
                (Asc(c) > 96 AndAlso Asc(c) < 123) Then
                strReturn &= Char.ToUpper(c)
            End If
        Next
        Return strReturn
    End Function

    Public Function adaptStrANombreFichero(ByVal str As String) As String
        Return adaptStrANombreFichero(str, True)
    End Function
    ''' <summary>
    ''' Replaces each character Windows rejects in file names with an underscore code and doubles
    ''' literal underscores so they cannot be mistaken for codes; "a_b:c" becomes "a__b_d_c".
    ''' Nothing gives "".
    ''' </summary>
    Public Function adaptStrANombreFichero(ByVal str As String, ByVal bConAsterisco As Boolean) As String
        Dim strReturn As String = ""
        If str Is Nothing = False Then
            Dim c As Char
            For Each c In str
                Select Case c
                    Case "/"c : strReturn &= "_b_"
                    Case "\"c : strReturn &= "_cb_"
                    Case ":"c : strReturn &= "_d_"
                    ' With bConAsterisco False the asterisk stays as is, and convNombreFicheroAStr
                    ' leaves it unchanged.
                    Case "*"c : If bConAsterisco Then strReturn &= "_a_" Else strReturn &= c
                    Case "?"c : strReturn &= "_p_"
                    Case ControlChars.Quote : strReturn &= "_co_"
                    Case "<"c : strReturn &= "_me_"
                    Case ">"c : strReturn &= "_ma_"
                    Case "|"c : strReturn &= "_o_"
                    Case "_"c : strReturn &= "__"
                    Case vbTab : strReturn &= "_t_"
                    Case Else : strReturn &= c
                End Select
            Next
        End If
        Return strReturn
    End Function

    Public Function convNombreFicheroAStr(ByVal str As String) As String
        Dim strReturn As String = ""
        If str Is Nothing = False Then
            ' i is advanced inside the body and Next adds one more, so i += 2 skips a
            ' three-character code such as "_d_", i += 3 a four-character one such as "_cb_", and
            ' i += 1 the pair "__". "a__b_d_c" decodes to "a_b:c".
            For i As Integer = 0 To str.Length - 1
                If str(i) = "_" Then
                    Select Case str(i + 1)
                        Case "b"c : strReturn &= "/" : i += 2
                        ' "_cb_" and "_co_" share "_c", as "_me_" and "_ma_" share "_m", so the
                        ' third character decides.
                        Case "c"c : strReturn &= If(str(i + 2) = "b", "\", ControlChars.Quote) : i += 3
                        Case "d"c : strReturn &= ":" : i += 2
                        Case "a"c : strReturn &= "*" : i += 2
                        Case "p"c : strReturn &= "?" : i += 2
                        Case "m"c : strReturn &= If(str(i + 2) = "e", "<", ">") : i += 3
                        Case "o"c : strReturn &= "|" : i += 2
                        Case "t"c : strReturn &= vbTab : i += 2
                        Case "_"c : strReturn &= "_" : i += 1
                        ' Any other character after an underscore keeps the underscore and is then
                        ' read normally.
                        Case Else : strReturn &= "_"
                    End Select
                Else
                    strReturn &= str(i)
                End If
            Next
        End If
        Return strReturn
    End Function

    Public Function CreaRuta(ByVal ruta As String) As String

        If System.IO.Directory.Exists(ruta) = False Then
            ' Only DirectoryNotFoundException is handled; other errors from CreateDirectory reach
            ' the caller.
            Try
                System.IO.Directory.CreateDirectory(ruta)
            Catch ex As IO.DirectoryNotFoundException
                ' Creates the parent recursively and retries. A failure here is swallowed, and
                ' ruta is returned whether or not the directory now exists.
                Try
                    CreaRuta(System.IO.Directory.GetParent(ruta).ToString)
                    System.IO.Directory.CreateDirectory(ruta)
                Catch ex2 As Exception
                End Try
            End Try
        End If

        Return ruta

    End Function


    'Copia un directorio completo
    'Siempre hay que pasar una ruta absoluta para que no falle :-)
    Public Function CopiarDirectorio( _
        ByVal rutaRaiz As String, _
        ByVal rutaDestino As String _
        ) _
        As Boolean

        'Llamada a la sobrecarga pasándole "true" para la sobreescritura
        'o sea, que siempre sobreescribe por defecto :-)
        Return CopiarDirectorio(rutaRaiz, rutaDestino, True)

    End Function

    'Copia un directorio completo
    'Siempre hay que pasar una ruta absoluta para que no falle :-)
    Public Function CopiarDirectorio( _
        ByVal rutaRaiz As String, _
        ByVal rutaDestino As String, _
        ByVal sobreEscribir As Boolean _
        ) _
        As Boolean

        'Llamada a la sobrecarga pasándole "*.*" para que se copien todos los ficheros
        Return CopiarDirectorio(rutaRaiz, rutaDestino, sobreEscribir, "*.*")

    End Function

    'Copia un directorio completo
    'Siempre hay que pasar una ruta absoluta para que no falle :-)
    Public Function CopiarDirectorio( _
        ByVal rutaRaiz As String, _
        ByVal rutaDestino As String, _
        ByVal sobreEscribir As Boolean, _
        ByVal patron As String _
        ) _
        As Boolean

        'Si no existe el directorio destino lo creamos
        If System.IO.Directory.Exists(rutaDestino) = False Then
            System.IO.Directory.CreateDirectory(rutaDestino)
        End If

        'Copiamos todos los ficheros del directorio raíz al de
        'destino. Si existen, los reemplazamos.
        Dim strFichero As String
        ' Only files directly in rutaRaiz that match patron are copied; every subdirectory is
        ' still walked below.
        For Each strFichero In System.IO.Directory.GetFiles(rutaRaiz, patron)
            Try
                ' Overwriting follows sobreEscribir: with False, an existing target makes Copy
                ' throw, the error is ignored and the old file stays.
                System.IO.File.Copy( _
                    strFichero, _
                    System.IO.Path.Combine(rutaDestino, System.IO.Path.GetFileName(strFichero)), _
                    sobreEscribir)
            Catch ex As Exception
                'No hacemos nada con el error :-(
            End Try
        Next strFichero

        'Recorremos todos los subdirectorios. Para cada uno, 
        'llamadas (recursiva) a esta misma función
        Dim strDirectorio As String
        For Each strDirectorio In System.IO.Directory.GetDirectories(rutaRaiz)
            ' Each subdirectory keeps its last path segment as its name under rutaDestino; the
            ' recursive result is ignored.
            CopiarDirectorio( _
                strDirectorio, _
                System.IO.Path.Combine( _
                    rutaDestino, _
                    strDirectorio.Substring(strDirectorio.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)), _
                sobreEscribir, _
                patron)
        Next
        ' True whenever reached; errors from listing or creating directories are not caught.
        Return True

    End Function

End Module
