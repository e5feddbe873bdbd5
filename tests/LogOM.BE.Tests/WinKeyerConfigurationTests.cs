/*
 * Checks that cloning a WinKeyer configuration gives the copy a macro list of its own: the clone
 * starts equal, and adding to and removing from the clone's list leaves the original's two macros
 * untouched.
 */
using System.Collections.Generic;
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class WinKeyerConfigurationTests
    {
        [Fact]
        public void MacroEditsOnACloneLeaveTheOriginalAlone()
        {
            var config = new WinKeyerConfiguration { WkMacros = new List<string> { "CQ TEST", "TU 5NN" } };
            var copy = (WinKeyerConfiguration)config.Clone();
            Assert.Equal(config.WkMacros, copy.WkMacros);
            copy.WkMacros.Add("73");
            copy.WkMacros.RemoveAt(0);
            Assert.Equal(new List<string> { "CQ TEST", "TU 5NN" }, config.WkMacros);
        }
    }
}
