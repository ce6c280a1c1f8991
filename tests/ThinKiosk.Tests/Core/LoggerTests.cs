using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using PrileRex.Core.Logging;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // The logger writes CSV lines to its outputs; lines below the threshold wait in a
    // backlog until a warning or worse arrives. Rule graphs log through ApplicationLog.
    [Collection(CoreCollection.Name)]
    public class LoggerTests : IDisposable
    {
        private readonly string file = Path.Combine(Path.GetTempPath(), "tk-core-log-" + Guid.NewGuid().ToString("N") + ".csv");

        public void Dispose()
        {
            File.Delete(file);
        }

        private string[] ReadLines(Logger logger)
        {
            logger.DisableFileTracing();
            return File.ReadAllLines(file);
        }

        [Fact]
        public void ErrorLineIsWrittenToTheFile()
        {
            var logger = new Logger { ProductName = "CoreTest" };
            Assert.True(logger.EnableFileTracing(file, false));

            logger.Log("disk full", LoggingSeverity.Error, "SaveProfile");

            string[] lines = ReadLines(logger);
            Assert.StartsWith("Date/Time", lines[0]);
            string line = Assert.Single(lines.Skip(1));
            string[] fields = line.Split(new[] { " ," }, StringSplitOptions.None);
            Assert.Equal("CoreTest", fields[3]);
            Assert.Equal("Error", fields[4].Trim());
            Assert.Equal("SaveProfile", fields[6].Trim());
            Assert.Equal("disk full", fields[7]);
        }

        [Fact]
        public void LowerLinesWaitUntilAWarningFlushesThem()
        {
            var logger = new Logger();
            logger.EnableFileTracing(file, false);

            logger.Log("step one");                               // Information: below the Error threshold
            logger.Log("step two", LoggingSeverity.Debug);
            logger.Log("it broke", LoggingSeverity.Warning);      // still below Error: kept back too
            logger.Log("gave up", LoggingSeverity.Error);         // flushes the backlog first

            string[] messages = ReadLines(logger).Skip(1).Select(l => l.Split(new[] { " ," }, StringSplitOptions.None)[7]).ToArray();
            Assert.Equal(new[] { "step one", "step two", "it broke", "gave up" }, messages);
        }

        [Fact]
        public void BacklogFilledFromSeveralThreadsIsFlushedWhole()
        {
            // Rule workers log at once from several threads; the lines before the error must come
            // out whole: the last 50, none empty, none twice. A race shows in some rounds only, so
            // the fill-then-error round runs ten times, each on a logger of its own.
            for (int round = 1; round <= 10; round++)
            {
                var logger = new Logger();
                logger.EnableFileTracing(file, false);
                var start = new Barrier(8);
                Thread[] threads = Enumerable.Range(0, 8).Select(t => new Thread(() =>
                {
                    start.SignalAndWait();
                    for (int i = 0; i < 5000; i++)
                    {
                        logger.Log($"t{t} line {i}");
                    }
                })).ToArray();
                Array.ForEach(threads, t => t.Start());
                Array.ForEach(threads, t => t.Join());
                logger.Log("gave up", LoggingSeverity.Error);

                string[] lines = ReadLines(logger).Skip(1).ToArray();
                int whole = lines.Take(50).Where(l => Regex.IsMatch(l, @" ,t\d line \d+$")).Distinct().Count();
                Assert.True(lines.Length == 51 && lines[50].EndsWith("gave up") && whole == 50,
                    $"Round {round}: the error and the 50 lines before it, each whole and once, were to be flushed; the file held {lines.Length} lines, {whole} of the first 50 whole and different, the last \"{lines.LastOrDefault()}\"");
            }
        }

        [Fact]
        public void CallbackAloneGetsTheLines()
        {
            // No trace, console or file output: the callback is the only one, and it gets the
            // backlog too.
            var got = new List<string>();
            var logger = new Logger();
            logger.EnableCallback((time, pid, tid, product, severity, category, method, message) => got.Add(severity + " " + message));

            logger.Log("step one");                               // Information: backlogged
            logger.Log("gave up", LoggingSeverity.Error);         // flushes the backlog first

            Assert.Equal(new[] { LoggingSeverity.Information + " step one", LoggingSeverity.Error + " gave up" }, got);
        }

        [Fact]
        public void SeverityIsWrittenByItsFirstName()
        {
            // Information also has the name Info; the line shows Information.
            var logger = new Logger { LoggingSeverity = LoggingSeverity.Debug3 };
            logger.EnableFileTracing(file, false);

            logger.Log("hello", LoggingSeverity.Info);
            logger.Log("careful", LoggingSeverity.Warn);

            string[] severities = ReadLines(logger).Skip(1).Select(l => l.Split(new[] { " ," }, StringSplitOptions.None)[4].Trim()).ToArray();
            Assert.Equal(new[] { "Information", "Warning" }, severities);
        }

        [Fact]
        public void CategoryLinesAreWrittenOnlyOnceTheCategoryIsEnabled()
        {
            var logger = new Logger();
            logger.EnableFileTracing(file, false);
            var category = new LoggingCategory("Cat" + Guid.NewGuid().ToString("N"));

            logger.Log("hidden", LoggingSeverity.Error, category);
            logger.EnableCategory(category);
            logger.Log("shown", LoggingSeverity.Error, category);
            logger.DisableCategory(category);

            string line = Assert.Single(ReadLines(logger).Skip(1));
            Assert.Contains(category.Category, line);
            Assert.EndsWith("shown", line);
        }

        [Fact]
        public void ApplicationLogWritesUnderItsCategoryWhileEnabled()
        {
            var logger = new Logger { LoggingSeverity = LoggingSeverity.Debug3 };
            logger.EnableFileTracing(file, false);
            var log = new ApplicationLog("PES") { Logger = logger };
            logger.EnableCategory("PES");

            log.Write("rule matched", "Validate");
            log.Write("rule failed", new InvalidOperationException("bad data"), "Validate");
            log.Enabled = false;
            log.Write("not written", "Validate");
            logger.DisableCategory("PES");

            string[] lines = ReadLines(logger).Skip(1).ToArray();
            Assert.Equal(2, lines.Length);
            Assert.Contains("Information", lines[0]);
            Assert.Contains("PES", lines[0]);
            Assert.EndsWith("rule matched", lines[0]);
            Assert.Contains("Error", lines[1]);
            Assert.Contains("bad data", lines[1]);
        }
    }
}
