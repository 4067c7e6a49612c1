' Die Tests einer Klasse nach der anderen: sie teilen den Zustand der Module (g_projekt, die
' Benutzerdatenbanken, die Navigation), und libgdiplus zeichnet nicht aus mehreren Threads zugleich.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
