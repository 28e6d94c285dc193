' Shared test settings: tests run one at a time, since the parts keep their files in one folder.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
