/*
 * Tests the Livewire shell through initialize, start, stop, pause, resume, OSD parameters,
 * uninitialize and event logs. NewLivewire writes a one-line configuration listing the OSD and
 * Playback components and asserts that initialize succeeds. Batch reads the batch of control
 * commands that the assembly container executed last and turns each command into one
 * space-separated string, so a whole batch can be compared with a single Assert.Equal. Each call
 * that posts commands replaces that batch, so every check sees only the commands from the latest
 * call.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using LiveWireLib;
using LivewireCSharpShell;
using Xunit;

namespace Livewire.Tests
{
    public class LivewireTests
    {
        private static LivewireCSharpShell.Livewire NewLivewire()
        {
            string cfg = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "livewire-test.cfg");
            // The file is rewritten on every call, and InitializeAfterUninitialize reads the same
            // path again.
            File.WriteAllLines(cfg, new[] { "component=OSD,Playback" });
            var lw = new LivewireCSharpShell.Livewire();
            Assert.True(lw.initialize(cfg));
            return lw;
        }

        private static string[] Batch(LivewireCSharpShell.Livewire lw)
        {
            // The cast to the concrete class is needed to reach LastExecutedBatch.
            var container = (AssemblyContainerSClass)lw.get_IAssemblyContainer();
            // Field order: control code, branch, execution time, period, termination time, return
            // parameter, return code.
            return container.LastExecutedBatch.Select(c => c.lControlCode + " " + c.bstrBranch + " " + c.lExecutionTime + " "
                + c.lPeriodTime + " " + c.lTerminationTime + " " + c.lReturnParameter + " " + c.hrReturnCode).ToArray();
        }

        [Fact]
        public void StartWithDurationPostsTimedSegments()
        {
            var lw = NewLivewire();
            // With these arguments the expected batch starts with a Notify row, has code 0 rows at
            // time 0 and code 1 rows at 2000 with a period of 2000 and a termination of 6000, and
            // ends with a Notify at 6000 that carries 7 and 9 as its return fields.
            lw.start(new[] { "A", "B" }, 3, 2, 7, 9);
            Assert.Equal(new[]
            {
                "0 Notify 0 0 0 0 0",
                "0 A 0 2000 6000 0 0", "0 B 0 2000 6000 0 0",
                "1 A 2000 2000 6000 0 0", "1 B 2000 2000 6000 0 0",
                "1 Notify 6000 0 0 7 9"
            }, Batch(lw));
            Assert.Equal(VIT_BRANCH_STATE.branchStateRun, lw.get_branchState("B"));
        }

        [Fact]
        public void StartWithoutDurationExecutesTheLastBranch()
        {
            var lw = NewLivewire();
            // When the duration arguments are zero, the batch has only plain code 0 rows and no
            // Notify rows, and the 7 and 9 do not appear.
            lw.start(new[] { "A", "B" }, 0, 0, 7, 9);
            Assert.Equal(new[] { "0 A 0 0 0 0 0", "0 B 0 0 0 0 0" }, Batch(lw));
        }

        [Fact]
        public void StopStopsARunningBranchAndEndsWithTheStoppedNotify()
        {
            var lw = NewLivewire();
            lw.start("A");
            lw.stop("A");
            // The expected batch holds only the commands from stop: code 8 on A, code 1 on A, and
            // a closing code 8 on Notify.
            Assert.Equal(new[] { "8 A 0 0 0 0 0", "1 A 0 0 0 0 0", "8 Notify 0 0 0 0 0" }, Batch(lw));
            Assert.Equal(VIT_BRANCH_STATE.branchStateStop, lw.get_branchState("A"));
        }

        [Fact]
        public void StopBeforeInitializePostsNothing()
        {
            var lw = new LivewireCSharpShell.Livewire();
            lw.stop("A");
            // When initialize has not run, stop posts nothing, so the container's batch stays
            // null.
            Assert.Null(((AssemblyContainerSClass)lw.get_IAssemblyContainer()).LastExecutedBatch);
        }

        [Fact]
        public void PauseAndResumeAListInOneBatchEach()
        {
            var lw = NewLivewire();
            lw.start(new[] { "A", "B" }, 1, 0, 0, 0);
            lw.pause(new[] { "A", "B" });
            // A list passed to pause gives one batch with a code 2 row for each branch, and resume
            // below gives code 3 rows and puts the branch back into the run state.
            Assert.Equal(new[] { "2 A 0 0 0 0 0", "2 B 0 0 0 0 0" }, Batch(lw));
            lw.resume(new[] { "A", "B" });
            Assert.Equal(new[] { "3 A 0 0 0 0 0", "3 B 0 0 0 0 0" }, Batch(lw));
            Assert.Equal(VIT_BRANCH_STATE.branchStateRun, lw.get_branchState("A"));
        }

        [Fact]
        public void OsdTextClampsNegativeValuesAndDraws()
        {
            var lw = NewLivewire();
            // Negative arguments read back as 0, while the text and the positive Y value are
            // stored unchanged.
            lw.load_osdText("OSD", "1.50 m", -5, 30, "Arial", 12, 1, 255, -1, 0, -3);
            Assert.Equal("1.50 m", lw.get_parameterText("OSD", "Text"));
            Assert.Equal(0, lw.get_parameterValue("OSD", "X"));
            Assert.Equal(30, lw.get_parameterValue("OSD", "Y"));
            Assert.Equal(0, lw.get_parameterValue("OSD", "Text Alpha"));
            Assert.Equal(0, lw.get_parameterValue("OSD", "Text Background Alpha"));
            Assert.Equal(1, lw.get_parameterValue("OSD", "Draw Text"));
        }

        [Fact]
        public void UpdateOsdSyncReturnsOnThePreOsdEvent()
        {
            var lw = NewLivewire();
            var watch = Stopwatch.StartNew();
            lw.update_osd_sync("OSD", 4, 6);
            // The time bound checks that the call returns without a long wait. The Output X and
            // Update OSD values show that it applied its arguments before returning.
            Assert.True(watch.ElapsedMilliseconds < 900);
            Assert.Equal(4, lw.get_parameterValue("OSD", "Output X"));
            Assert.Equal(1, lw.get_parameterValue("OSD", "Update OSD"));
        }

        [Fact]
        public void InitializeAfterUninitializeInitializesTheEngineAgain()
        {
            var lw = NewLivewire();
            // Uninitializing with no path and then initializing again must give an engine that
            // runs a branch once more.
            lw.uninitialize(null);
            Assert.True(lw.initialize(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "livewire-test.cfg")));
            lw.start("A");
            Assert.Equal(VIT_BRANCH_STATE.branchStateRun, lw.get_branchState("A"));
        }

        [Fact]
        public void UninitializeSavesAStateThatInitializeLoadsAgain()
        {
            string saved = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "livewire-test-saved.cfg");
            var lw = NewLivewire();
            lw.set_parameter("OSD", "X", 12);
            lw.set_parameter("OSD", "Font", "Arial");
            // Uninitializing with a path writes the current state there; a new instance that
            // initializes from that file reads back both numeric and text parameters.
            lw.uninitialize(saved);
            var reloaded = new LivewireCSharpShell.Livewire();
            Assert.True(reloaded.initialize(saved));
            Assert.Equal(12, reloaded.get_parameterValue("OSD", "X"));
            Assert.Equal("Arial", reloaded.get_parameterText("OSD", "Font"));
        }

        [Fact]
        public void EventLogIsCreated()
        {
            var lw = NewLivewire();
            // With a zero window handle, a non-negative id means the log was created; it is
            // destroyed so the id is released.
            int log = lw.createEventLog(IntPtr.Zero);
            Assert.True(log >= 0);
            lw.destroyEventLog(log);
        }
    }
}
