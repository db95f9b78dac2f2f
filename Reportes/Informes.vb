''' <summary>
''' The reports the screens open. Each one shows the DataSet that ReportesTorvelix builds for it
''' (a one-row "Encabezado" table with the criteria, then the rows it lists); the layout itself
''' belongs to the report engine.
''' </summary>
Public Class impOrdenTrabajo
    Inherits ReportClass
End Class

Public Class InfConformidadCliente
    Inherits ReportClass
End Class

Public Class InfControlConformidades
    Inherits ReportClass
End Class

Public Class infCostoFennobexvssTorvelix
    Inherits ReportClass
End Class

Public Class InfCostoMaterialesUtilizados
    Inherits ReportClass
End Class

Public Class InfCostosDetallado
    Inherits ReportClass
End Class

Public Class InfCostosSoloFennobex
    Inherits ReportClass
End Class

Public Class InfCostoTorvelix
    Inherits ReportClass
End Class

Public Class InfListadoServicioFennobexEnTorvelix
    Inherits ReportClass
End Class

Public Class infOrdenTrabajoFecha
    Inherits ReportClass
End Class

Public Class infPlan
    Inherits ReportClass
End Class

Public Class InfPlanillaFennobex
    Inherits ReportClass
End Class

Public Class InfReclamo
    Inherits ReportClass
End Class

Public Class InfResumenServiciosPorTipo
    Inherits ReportClass
End Class

Public Class InfResumenServiciosPorTipo1
    Inherits ReportClass
End Class

Public Class InfServicioFennobex
    Inherits ReportClass
End Class

Public Class InfServicioPorFecha
    Inherits ReportClass
End Class

Public Class infTecnico
    Inherits ReportClass
End Class
