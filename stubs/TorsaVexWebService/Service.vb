' Stand-in for the maker's registration web service (the program's web reference): keeps what is saved in an XML file in the working directory.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Xml

Namespace TorsaVexWebService

    ''' <summary>
    ''' Cliente del servicio de registro. Guarda la licencia, la conexión a la base de datos central,
    ''' el usuario raíz, los proyectos y los productos en un archivo XML del directorio de trabajo y
    ''' los regresa en las consultas. No valida licencias: solo almacena lo que recibe.
    ''' </summary>
    Public Class Service

#Region "Constantes"

        ''' <summary>
        ''' Nombre del archivo donde se guarda la información del servicio.
        ''' </summary>
        Private Const StoreFileName As String = "TorsaVexWebService.xml"

        Private Const LicenseElement As String = "License"
        Private Const ConnectionElement As String = "Connection"
        Private Const RootUserElement As String = "RootUser"
        Private Const ProjectElement As String = "Project"
        Private Const ProductElement As String = "Product"

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Obtiene o establece el encabezado de autenticación enviado con cada llamada.
        ''' </summary>
        Public Property AuthHeaderValue As AuthHeader

#End Region

#Region "Métodos públicos"

        ''' <summary>
        ''' Prueba de conectividad: abre el almacén del servicio.
        ''' </summary>
        Public Function HelloWorld() As String
            Try
                LoadStore()
                Return "Hello World"
            Catch ex As Exception
                Throw New Exception($"HelloWorld: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Guarda (o reemplaza) la licencia con su número de serie.
        ''' </summary>
        ''' <returns>Id del registro de la licencia.</returns>
        Public Function SaveLicence(LicenseInfo As CLS_LicenseInfo) As Integer
            Try
                If LicenseInfo Is Nothing OrElse String.IsNullOrWhiteSpace(LicenseInfo.SerialKey) Then Throw New Exception("No ha especificado la licencia.")
                Return SaveElement(LicenseElement, "SerialKey", LicenseInfo.SerialKey, LicenseInfo, Nothing)
            Catch ex As Exception
                Throw New Exception($"SaveLicence: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Guarda (o reemplaza) la conexión a la base de datos central de una licencia.
        ''' </summary>
        ''' <returns>Id del registro de la conexión.</returns>
        Public Function SaveDbMinetraConnection(License As String, LicenseId As Integer, ConnectionInfo As CLS_SQLConnectionInfo) As Integer
            Try
                If String.IsNullOrWhiteSpace(License) Then Throw New Exception("No ha especificado la licencia.")
                If ConnectionInfo Is Nothing Then Throw New Exception("No ha especificado la conexión.")
                Return SaveElement(ConnectionElement, "License", License, ConnectionInfo,
                                   New Dictionary(Of String, Object) From {{"License", License}, {"LicenseId", LicenseId}})
            Catch ex As Exception
                Throw New Exception($"SaveDbMinetraConnection: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene la conexión a la base de datos central guardada para una licencia.
        ''' </summary>
        ''' <returns>La conexión, o Nothing si la licencia no tiene una.</returns>
        Public Function GetDbMinetraConnection(License As String) As CLS_SQLConnectionInfo
            Try
                Return ReadElement(Of CLS_SQLConnectionInfo)(FindElement(LoadStore(), ConnectionElement, Function(x) SameText(x, "License", License)))
            Catch ex As Exception
                Throw New Exception($"GetDbMinetraConnection: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Guarda (o reemplaza) el usuario raíz de una licencia.
        ''' </summary>
        ''' <returns>Id del registro del usuario raíz.</returns>
        Public Function SaveRootUser(License As String, SuperUserInfo As CLS_SuperUserInfo) As Integer
            Try
                If String.IsNullOrWhiteSpace(License) Then Throw New Exception("No ha especificado la licencia.")
                If SuperUserInfo Is Nothing Then Throw New Exception("No ha especificado el usuario.")
                Return SaveElement(RootUserElement, "License", License, SuperUserInfo, New Dictionary(Of String, Object) From {{"License", License}})
            Catch ex As Exception
                Throw New Exception($"SaveRootUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene el usuario raíz de una licencia.
        ''' </summary>
        ''' <returns>El usuario, o Nothing si la licencia no tiene uno.</returns>
        Public Function GetRootUser(License As String) As CLS_SuperUserInfo
            Try
                Return ReadElement(Of CLS_SuperUserInfo)(FindElement(LoadStore(), RootUserElement, Function(x) SameText(x, "License", License)))
            Catch ex As Exception
                Throw New Exception($"GetRootUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Guarda un proyecto de la licencia indicada en LicenseSerial. Un proyecto con Id mayor a cero
        ''' reemplaza al guardado con ese Id; con Id cero recibe el siguiente Id libre.
        ''' </summary>
        ''' <returns>Id del proyecto.</returns>
        Public Function SaveProject(ProjectInfo As CLS_ProjectInfo) As Integer
            Try
                If ProjectInfo Is Nothing Then Throw New Exception("No ha especificado el proyecto.")
                If String.IsNullOrWhiteSpace(ProjectInfo.LicenseSerial) Then Throw New Exception("El proyecto no tiene licencia.")
                Dim root As XElement = LoadStore()
                Dim existing As XElement = Nothing
                If ProjectInfo.Id > 0 Then
                    existing = FindElement(root, ProjectElement, Function(x) SameText(x, "LicenseSerial", ProjectInfo.LicenseSerial) AndAlso GetId(x) = ProjectInfo.Id)
                Else
                    ProjectInfo.Id = NextId(root, ProjectElement)
                End If
                If existing IsNot Nothing Then existing.Remove()
                root.Add(WriteElement(ProjectElement, ProjectInfo))
                SaveStore(root)
                Return ProjectInfo.Id
            Catch ex As Exception
                Throw New Exception($"SaveProject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene un proyecto de una licencia.
        ''' </summary>
        ''' <returns>El proyecto, o Nothing si no existe.</returns>
        Public Function GetProject(License As String, ProjectId As Integer) As CLS_ProjectInfo
            Try
                Return ReadElement(Of CLS_ProjectInfo)(FindElement(LoadStore(), ProjectElement, Function(x) SameText(x, "LicenseSerial", License) AndAlso GetId(x) = ProjectId))
            Catch ex As Exception
                Throw New Exception($"GetProject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene los proyectos de una licencia, ordenados por Id.
        ''' </summary>
        Public Function GetProjects(License As String) As CLS_ProjectInfo()
            Try
                Return (From x As XElement In LoadStore().Elements(ProjectElement)
                        Where SameText(x, "LicenseSerial", License)
                        Order By GetId(x)
                        Select ReadElement(Of CLS_ProjectInfo)(x)).ToArray
            Catch ex As Exception
                Throw New Exception($"GetProjects: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Guarda (o reemplaza, por nombre) un producto de un proyecto.
        ''' </summary>
        ''' <returns>Id del producto.</returns>
        Public Function SaveProduct(License As String, ProjectId As Integer, SateliteInfo As CLS_ProductoSatelliteInfo) As Integer
            Try
                If String.IsNullOrWhiteSpace(License) Then Throw New Exception("No ha especificado la licencia.")
                If SateliteInfo Is Nothing OrElse String.IsNullOrWhiteSpace(SateliteInfo.Name) Then Throw New Exception("No ha especificado el producto.")
                Dim root As XElement = LoadStore()
                Dim existing As XElement = FindProduct(root, License, ProjectId, SateliteInfo.Name)
                If existing IsNot Nothing Then
                    SateliteInfo.Id = GetId(existing)
                    existing.Remove()
                ElseIf SateliteInfo.Id <= 0 Then
                    SateliteInfo.Id = NextId(root, ProductElement)
                End If
                Dim element As XElement = WriteElement(ProductElement, SateliteInfo)
                element.SetAttributeValue("ProjectLicense", License)
                element.SetAttributeValue("ProjectId", ProjectId)
                root.Add(element)
                SaveStore(root)
                Return SateliteInfo.Id
            Catch ex As Exception
                Throw New Exception($"SaveProduct: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene un producto de un proyecto por su nombre.
        ''' </summary>
        ''' <returns>El producto, o Nothing si no existe.</returns>
        Public Function GetProduct(License As String, ProjectId As Integer, ProductName As String) As CLS_ProductoSatelliteInfo
            Try
                Return ReadElement(Of CLS_ProductoSatelliteInfo)(FindProduct(LoadStore(), License, ProjectId, ProductName))
            Catch ex As Exception
                Throw New Exception($"GetProduct: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Obtiene los productos de un proyecto, ordenados por Id.
        ''' </summary>
        Public Function GetProducts(License As String, ProjectId As Integer) As CLS_ProductoSatelliteInfo()
            Try
                Return (From x As XElement In LoadStore().Elements(ProductElement)
                        Where SameText(x, "ProjectLicense", License) AndAlso CInt(x.Attribute("ProjectId")) = ProjectId
                        Order By GetId(x)
                        Select ReadElement(Of CLS_ProductoSatelliteInfo)(x)).ToArray
            Catch ex As Exception
                Throw New Exception($"GetProducts: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Borra un producto de un proyecto.
        ''' </summary>
        ''' <returns>Número de productos borrados.</returns>
        Public Function DeleteProduct(License As String, ProjectId As Integer, ProductName As String) As Integer
            Try
                Dim root As XElement = LoadStore()
                Dim element As XElement = FindProduct(root, License, ProjectId, ProductName)
                If element Is Nothing Then Return 0
                element.Remove()
                SaveStore(root)
                Return 1
            Catch ex As Exception
                Throw New Exception($"DeleteProduct: {ex.Message}")
            End Try
        End Function

#End Region

#Region "Métodos privados"

        ''' <summary>
        ''' Ruta del archivo del almacén en el directorio de trabajo.
        ''' </summary>
        Private Shared Function StorePath() As String
            Return Path.Combine(Environment.CurrentDirectory, StoreFileName)
        End Function

        ''' <summary>
        ''' Lee el almacén; si aún no existe regresa uno vacío.
        ''' </summary>
        Private Shared Function LoadStore() As XElement
            If File.Exists(StorePath()) Then Return XElement.Load(StorePath())
            Return New XElement("TorsaVexWebService")
        End Function

        ''' <summary>
        ''' Escribe el almacén completo.
        ''' </summary>
        Private Shared Sub SaveStore(Root As XElement)
            Root.Save(StorePath())
        End Sub

        ''' <summary>
        ''' Compara sin distinguir mayúsculas el atributo indicado con un texto.
        ''' </summary>
        Private Shared Function SameText(Element As XElement, AttributeName As String, Value As String) As Boolean
            Dim attr As XAttribute = Element.Attribute(AttributeName)
            Return attr IsNot Nothing AndAlso Value IsNot Nothing AndAlso String.Equals(attr.Value.Trim, Value.Trim, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function GetId(Element As XElement) As Integer
            Dim attr As XAttribute = Element.Attribute("Id")
            Return If(attr Is Nothing, 0, CInt(attr))
        End Function

        Private Shared Function NextId(Root As XElement, ElementName As String) As Integer
            Return Root.Elements(ElementName).Select(Function(x) GetId(x)).DefaultIfEmpty(0).Max + 1
        End Function

        Private Shared Function FindElement(Root As XElement, ElementName As String, Condition As Func(Of XElement, Boolean)) As XElement
            Return Root.Elements(ElementName).FirstOrDefault(Condition)
        End Function

        Private Shared Function FindProduct(Root As XElement, License As String, ProjectId As Integer, ProductName As String) As XElement
            Return FindElement(Root, ProductElement, Function(x) SameText(x, "ProjectLicense", License) AndAlso CInt(x.Attribute("ProjectId")) = ProjectId AndAlso SameText(x, "Name", ProductName))
        End Function

        ''' <summary>
        ''' Reemplaza (o agrega) en el almacén el registro de un objeto cuyo atributo KeyName es KeyValue;
        ''' el registro conserva su Id o recibe el siguiente.
        ''' </summary>
        Private Shared Function SaveElement(ElementName As String, KeyName As String, KeyValue As String, Value As Object, Keys As Dictionary(Of String, Object)) As Integer
            Dim root As XElement = LoadStore()
            Dim existing As XElement = FindElement(root, ElementName, Function(x) SameText(x, KeyName, KeyValue))
            Dim id As Integer = If(existing Is Nothing, NextId(root, ElementName), GetId(existing))
            If existing IsNot Nothing Then existing.Remove()
            Dim element As XElement = WriteElement(ElementName, Value)
            element.SetAttributeValue("Id", id)
            If Keys IsNot Nothing Then
                For Each key As KeyValuePair(Of String, Object) In Keys
                    element.SetAttributeValue(key.Key, key.Value)
                Next
            End If
            root.Add(element)
            SaveStore(root)
            Return id
        End Function

        ''' <summary>
        ''' Convierte las propiedades públicas de un objeto en atributos de un elemento.
        ''' </summary>
        Private Shared Function WriteElement(ElementName As String, Value As Object) As XElement
            Dim element As New XElement(ElementName)
            For Each prop As PropertyInfo In Value.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                Dim propValue As Object = prop.GetValue(Value, Nothing)
                If propValue IsNot Nothing Then element.SetAttributeValue(prop.Name, propValue)
            Next
            Return element
        End Function

        ''' <summary>
        ''' Crea un objeto a partir de los atributos de un elemento (Nothing si no hay elemento).
        ''' </summary>
        Private Shared Function ReadElement(Of T As New)(Element As XElement) As T
            If Element Is Nothing Then Return Nothing
            Dim result As New T
            For Each prop As PropertyInfo In GetType(T).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
                Dim attr As XAttribute = Element.Attribute(prop.Name)
                If attr Is Nothing OrElse Not prop.CanWrite Then Continue For
                Select Case Type.GetTypeCode(prop.PropertyType)
                    Case TypeCode.String
                        prop.SetValue(result, attr.Value, Nothing)
                    Case TypeCode.DateTime
                        prop.SetValue(result, XmlConvert.ToDateTime(attr.Value, XmlDateTimeSerializationMode.RoundtripKind), Nothing)
                    Case Else
                        prop.SetValue(result, Convert.ChangeType(attr.Value, prop.PropertyType, CultureInfo.InvariantCulture), Nothing)
                End Select
            Next
            Return result
        End Function

#End Region

    End Class

End Namespace
