<%@ WebService Language="vb" Class="garretec.WS_ReportesPersonalizados" %>
