Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Forms
''' <summary>
''' Alta y edición de un grupo de usuarios (dbGROUPS de la base corporativa): la ventana de puestos
''' <see cref="xPWC120011"/> con sus propios textos, que lee y guarda grupos. Sin GroupCodeParm el
''' formulario da de alta un grupo nuevo; con él edita el grupo indicado.
''' </summary>
Public Class xPWC170011
    Inherits xPWC120011

    ''' <summary>
    ''' Grupo a editar: el ID del grupo (la lista de grupos lo pasa así) o su clave GROUP_NAME (la
    ''' configuración de usuarios pasa el grupo seleccionado). Vacío da de alta un grupo nuevo.
    ''' </summary>
    Public Property GroupCodeParm As String
        Get
            Return PositionCodeParm
        End Get
        Set(value As String)
            PositionCodeParm = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Noun = "grupo"
        ErrorName = "Group"
        KeyColumn = "GROUP_NAME"
        ClaveLayoutControlItem.Text = "Grupo"
        DescripcionFormulario = "Alta y edición de grupos de usuarios"
        Name = "xPWC170011"
        Text = "Grupos"
    End Sub

    ''' <summary>Los grupos de la base corporativa (columnas ID, GROUP_NAME, GROUP_DESCRIPTION).</summary>
    Protected Overrides Function GetAllInTable() As DataTable
        Return CLS_Grupo_BAL.GetAllInTable()
    End Function

    ''' <summary>
    ''' El grupo del renglón, leído con todos sus campos de horario; ID es el CVE_ENC que
    ''' CLS_Grupo_BAL.Update espera.
    ''' </summary>
    Protected Overrides Function ReadElement(Row As DataRow) As Object
        Dim Group As CLS_GROUP = CoreFoundation.Corp.BusinessLayer.CLS_Group_BAL.GetGroupByCode(CStr(Row("GROUP_NAME")))
        If Group IsNot Nothing Then Group.ID = CInt(Row("ID"))
        Return Group
    End Function

    Protected Overrides Function NewElement() As Object
        Return New CLS_GROUP
    End Function

    Protected Overrides Function InsertElement(Data As Object) As Integer
        Return CLS_Grupo_BAL.Insert(Data)
    End Function

    Protected Overrides Function UpdateElement(Data As Object) As Integer
        Return CLS_Grupo_BAL.Update(Data)
    End Function

    ''' <summary>The projects that grant this group get the new data in their password databases.</summary>
    Protected Overrides Function ReplicateElement(Clave As String) As Boolean
        Return CLS_ProjectPermit_BAL.ReplicateGroupOnProjectsWithPermissons(Clave)
    End Function

End Class
End Namespace
