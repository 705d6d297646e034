using Xunit;

// The tests make forms and share the Windows Forms thread of the process: run them one by one.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
