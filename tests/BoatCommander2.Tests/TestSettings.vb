' The tests share the database path, the registry and the stand-ins' state: run them one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
