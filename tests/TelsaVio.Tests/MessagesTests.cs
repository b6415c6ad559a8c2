/*
 * Checks the status-code messages: codes 0, -1 and 101 through 114 must each give a non-empty
 * message and an error code no other of them shares, while 999 gives null.
 */
using System.Linq;
using Xunit;

namespace TelsaVio.Tests
{
    public class MessagesTests
    {
        [Fact]
        public void EveryStatusCodeHasItsOwnMessageAndAnUnknownOneHasNone()
        {
            var codes = new[] { 0, -1 }.Concat(Enumerable.Range(101, 14));
            var tags = codes.Select(c => Messages.GetMessage(c)).ToList();
            Assert.All(tags, m => Assert.False(string.IsNullOrEmpty(m.Message)));
            Assert.Equal(tags.Count, tags.Select(m => m.ErrorCode).Distinct().Count());
            Assert.Equal("ZD", Messages.GetMessage(ObjectState.HasNoWorkingDays).ErrorCode);
            Assert.Null(Messages.GetMessage(999));
        }
    }
}
