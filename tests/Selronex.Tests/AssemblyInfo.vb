' The tests share Last.config, the stand-in's port name and one display: run them one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
