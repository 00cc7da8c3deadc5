Imports System.Reflection

Namespace Main
Public Module Mapping

    ''' <summary>
    ''' Tipos mapeables, se incluye también los tipos anulables de los tipos base
    ''' </summary>
    Private MapeableTypes As New List(Of Type) From {GetType(String), GetType([Enum]), GetType(Date), GetType(Integer?), GetType(Date?)}

    ''' <summary>
    ''' Generic mapping : Mapea los elementos de FromObject en ToObject en función de sus campos
    ''' 05/11/2013
    '''
    ''' </summary>
    ''' <param name="fromObject">Objeto que será mapeado</param>
    ''' <param name="ToObject">Objeto resultado</param>
    ''' ''' <returns>Devuelve el objeto ToObject cuyos campos se han rellenado con los valores de fromObject</returns>
    Public Function GenericMapping(fromObject As Object, ToObject As Object) As Object
        CopyProperties(fromObject, ToObject, New List(Of String))
        Return ToObject
    End Function

    ''' <summary>
    ''' Generic mapping : Mapea los elementos de FromObject en ToObject en función de sus campos
    ''' 05/11/2013
    ''' </summary>
    ''' <typeparam name="T">Tipo del objeto que será devuelto</typeparam>
    ''' <param name="fromObject">Objeto que será mapeado</param>
    ''' ''' <returns>Devuelve el objeto resultado del tipo T cuyos campos se han rellenado con los valores de fromObject</returns>
    Public Function GenericMapping(Of T)(ByVal fromObject As Object) As T
        Dim to_object = Activator.CreateInstance(Of T)
        CopyProperties(fromObject, to_object, New List(Of String))
        Return to_object
    End Function


    ''' <summary>
    ''' Generic mapping without Id
    '''  Mapea los elementos de FromObject en ToObject en función de sus campos
    '''  05/11/2013
    ''' </summary>
    ''' <param name="fromObject">Objeto a mapear</param>
    ''' ''' <returns>Devuelve el objeto resultado del tipo T cuyos campos se han rellenado con los valores de fromObject</returns>
    Public Function GenericMappingWhithoutID(fromObject As Object, ToObject As Object) As Object
        CopyProperties(fromObject, ToObject, New List(Of String)({"Id"}))
        Return ToObject
    End Function


    ''' <summary>
    ''' Generic Mapping List de T to Y: Devuelve una lista de objetos de tipo Y con los datos mapeados de una lista de objetos de tipo T
    ''' 05/11/2013
    ''' </summary>
    ''' <typeparam name="T">Tipo de el objeto de origen</typeparam>
    ''' <typeparam name="Y">Tipo de el objeto destino</typeparam>
    ''' <param name="lstFrom">Lista de elementos a mapear de tipo T </param>
    ''' <returns>Devuelve un List(of Y) con los todos los datos de T mapeados</returns>
    Public Function GenericMappingList(Of T, Y As New)(ByVal lstFrom As IEnumerable(Of T)) As List(Of Y)
        Dim to_list = New List(Of Y)
        Dim element As Y
        For Each Z As T In lstFrom.AsParallel
            element = Activator.CreateInstance(Of Y)()
            element = GenericMapping(Z, element)
            to_list.Add(element)
        Next
        Return to_list
    End Function

    ''' <summary>
    ''' Generic Mapping List de T to Y: Devuelve una lista de objetos de tipo Y con los datos mapeados de una lista de objetos de tipo T
    ''' 05/11/2013
    ''' </summary>
    ''' <typeparam name="T">Tipo de el objeto de origen</typeparam>
    ''' <typeparam name="Y">Tipo de el objeto destino</typeparam>
    ''' <param name="lstFrom">Lista de elementos a mapear de tipo T </param>
    ''' <returns>Devuelve un List(of Y) con los todos los datos de T mapeados</returns>
    Public Function GenericMappingList2(Of T, Y)(ByVal lstFrom As IEnumerable(Of T)) As List(Of Y)
        Dim to_list = New List(Of Y)
        Dim element As Y
        For Each Z As T In lstFrom.AsParallel
            element = Activator.CreateInstance(Of Y)()
            element = GenericMapping(Z, element)
            to_list.Add(element)
        Next
        Return to_list
    End Function


    ''' <summary>
    ''' Copy Properties from an Objeto to other  (without enumerables or collections)
    ''' 05/11/2013
    ''' </summary>
    ''' <param name="fromObject">Objeto origen</param>
    ''' <param name="ToObject">Objeto destino</param>
    ''' <param name="excludedProperties">Propiedades excluidas de ser copiadas</param>
    Private Sub CopyProperties(fromObject As Object, ToObject As Object, excludedProperties As IEnumerable(Of String))
        If TypeOf fromObject Is System.Collections.IEnumerable OrElse TypeOf fromObject Is System.Collections.ICollection Then
            Throw New ArgumentException("CopyProperties no admite colecciones")
        End If

        Dim fromField As PropertyInfo
        Dim fromFields = fromObject.[GetType]().GetProperties()

        Dim toField As PropertyInfo
        Dim toFields = ToObject.[GetType]().GetProperties()

        If fromFields Is Nothing Then
            Throw New Exception("Generic Mapping: FromFields is null")
        End If
        If toFields Is Nothing Then
            Throw New Exception("Generic Mapping: toFields is null")
        End If

        For Each pi As PropertyInfo In fromFields.Where(Function(p) p.PropertyType.IsPrimitive OrElse p.PropertyType.IsEnum OrElse MapeableTypes.Contains(p.PropertyType))
            'Comprobamos si la propiedad a mapear no está excluida
            If excludedProperties.Contains(pi.Name) Then Continue For

            fromField = pi
            For Each pa As PropertyInfo In toFields.Where(Function(p) p.PropertyType.IsPrimitive OrElse p.PropertyType.IsEnum OrElse MapeableTypes.Contains(p.PropertyType))

                'Comprobamos si la propiedad a mapear no está excluida
                If excludedProperties.Contains(pa.Name) Then Continue For

                ' ¿Podemos escribir en esta variable?

                If pa.GetSetMethod() Is Nothing Then
                    Continue For
                End If

                toField = pa
                If fromField.Name.ToUpperInvariant = toField.Name.ToUpperInvariant Then
                    toField.SetValue(ToObject, fromField.GetValue(fromObject, Nothing), Nothing)
                    Exit For
                End If

            Next
        Next
    End Sub

End Module
End Namespace
