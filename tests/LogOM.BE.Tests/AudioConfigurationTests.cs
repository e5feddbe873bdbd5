/*
 * Checks that AudioConfiguration.Clone copies the stored audio files into a dictionary of its own.
 */
using System.Collections.Generic;
using LogOM.BE;
using Xunit;

namespace LogOM.BE.Tests
{
    public class AudioConfigurationTests
    {
        [Fact]
        public void CloneKeepsTheStoredAudioFiles()
        {
            var audio = new AudioConfiguration();
            audio.AudioFileDictionary[1] = "cq.wav";
            var copy = (AudioConfiguration)audio.Clone();
            Assert.Equal(new Dictionary<int, string> { { 1, "cq.wav" } }, copy.AudioFileDictionary);
            // An entry added to the copy must not show up in the original, which keeps its single
            // entry.
            copy.AudioFileDictionary[2] = "qrz.wav";
            Assert.Single(audio.AudioFileDictionary);
        }
    }
}
