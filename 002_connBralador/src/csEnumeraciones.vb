''' <summary>
''' Builds and returns a new DataTable named tpCFD with ten CFD document types. Each row pairs a
''' descriptive Tipo with a two-letter Clave. Each call makes a fresh table, so a caller can change
''' its copy without affecting other callers.
''' </summary>
Public Class csEnumeraciones
	Public Shared Function getTiposCFD() As DataTable
		Dim dr As DataRow
		Dim dt2 As New DataTable("tpCFD")
		Dim dcTipo As DataColumn
		Dim dcClave As DataColumn
		dcTipo = New DataColumn("Tipo", Type.GetType("System.String"))
		dcClave = New DataColumn("Clave", Type.GetType("System.String"))

		dt2.Columns.Add(dcTipo)
		dt2.Columns.Add(dcClave)
		' Making Clave the primary key lets callers look a row up with Rows.Find(clave), and makes
		' Rows.Add throw a ConstraintException if a code is added twice.
		dt2.PrimaryKey = New DataColumn() {dt2.Columns("Clave")}

		dr = dt2.NewRow()
		dr("Tipo") = "FACTURA"
		dr("Clave") = "FA"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "CARTAS PORTE"
		dr("Clave") = "CP"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "RECIBO DE HONORARIOS"
		dr("Clave") = "RH"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "RECIBO DE ARRENDAMIENTO"
		dr("Clave") = "RA"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "NOTA DE CARGO"
		dr("Clave") = "CA"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "NOTA DE CREDITO"
		dr("Clave") = "CR"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "NOTA DE DEVOLUCION"
		dr("Clave") = "ND"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "RECIBO DE NOMINA"
		dr("Clave") = "RN"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "RETENCION"
		dr("Clave") = "RE"
		dt2.Rows.Add(dr)

		dr = dt2.NewRow()
		dr("Tipo") = "RECIBO DE PAGOS"
		dr("Clave") = "PA"
		dt2.Rows.Add(dr)

		Return dt2
	End Function
End Class
