' The tests share the program's Shared project data (MainSteps.PD, PDNS), so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
