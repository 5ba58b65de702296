' One test at a time: under Mono, Windows Forms, serial-port threads and the unloading of the tests'
' own application domains running side by side now and then crash the test host.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
