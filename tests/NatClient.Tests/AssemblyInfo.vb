' The tests share the server stand-in's fixed port and the program's one server connection.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
