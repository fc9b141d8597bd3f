// The ProEasy.dll stand-in is one server per process, named by PROEASY_STUB_DIR: tests take turns.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]
