/*
 * Records from a chosen input device into a WAV file and plays a WAV file back through a chosen
 * output device, using NAudio objects held in static fields, so only one recording and one
 * playback exist at a time. Recording runs from BeginRecord to TerminateRecord: the DataAvailable
 * handler appends every captured buffer to the open file writer in the meantime. Playback starts
 * in BeginPlay, which first tears down any earlier output. When playback ends, the PlaybackStopped
 * handler reports it and releases the output and reader through DisposeAudio. Two events report
 * recording and playing state to listeners, and failures are logged rather than thrown.
 */
using System;
using System.IO;
using LogOM.Common;
using LogOM.BE;
using NAudio.Wave;


namespace LogOM.BL
{
    public static class AudioManagement
    {
        #region Public Events
        /// <summary>
        /// Raised with true once recording has started and with false from the RecordingStopped
        /// handler.
        /// </summary>
        public delegate void RegistrationStatusHandler(bool recording);
        public static event RegistrationStatusHandler RegistrationStatusEvent;
        /// <summary>
        /// Raised with true after Play succeeds and with false whenever playback is stopped,
        /// replaced or fails to start.
        /// </summary>
        public delegate void ReproductionStatusHandler(bool playing);
        public static event ReproductionStatusHandler ReproductionStatusEvent;
        #endregion

        #region Private Objects
        /// <summary>
        /// _waveSource and _waveFile are set together in BeginRecord and cleared together in
        /// TerminateRecord; the DataAvailable handler writes into _waveFile, so the writer must
        /// stay open while the source records.
        /// </summary>
        private static WaveIn _waveSource = null;
        private static WaveFileWriter _waveFile = null;
        /// <summary>
        /// _waveOut and _waveReader form one playback pair, created in BeginPlay and released by
        /// DisposeAudio or by BeginPlay's failure path.
        /// </summary>
        private static WaveOut _waveOut = null;
        private static WaveFileReader _waveReader = null;
        #endregion

        #region Public Methods
        /// <summary>
        /// Walks input device indices 0 to DeviceCount-1, using the product name as the description
        /// and "TS;" plus the index as the item, so the second device gives "TS;1". On an exception
        /// it logs and returns the devices gathered up to that point.
        /// </summary>
        public static ObjectsForListBox GetRecordingDevices()
        {
            ObjectsForListBox devices = new ObjectsForListBox();
            try
            {
                int waveInDevices = WaveIn.DeviceCount;
                for (int waveInDevice = 0; waveInDevice < waveInDevices; waveInDevice++)
                {
                    WaveInCapabilities deviceInfo = WaveIn.GetCapabilities(waveInDevice);

                    ObjectForListBox element = new ObjectForListBox();
                    element.Description = deviceInfo.ProductName;
                    element.TheItem = "TS;" + waveInDevice;
                    devices.Add(element);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("GetRecordingDevices", exception);
            }

            return devices;
        }

        /// <summary>
        /// Same walk over output devices: the number after "TS;" is the WaveOut device index.
        /// </summary>
        public static ObjectsForListBox GetPlayingDevices()
        {
            ObjectsForListBox devices = new ObjectsForListBox();

            try
            {
                int waveOutDevices = WaveOut.DeviceCount;
                for (int waveOutDevice = 0; waveOutDevice < waveOutDevices; waveOutDevice++)
                {
                    WaveOutCapabilities deviceInfo = WaveOut.GetCapabilities(waveOutDevice);

                    ObjectForListBox element = new ObjectForListBox();
                    element.Description = deviceInfo.ProductName;
                    element.TheItem = "TS;" + waveOutDevice;
                    devices.Add(element);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("GetPlayingDevices", exception);
            }

            return devices;
        }

        /// <summary>
        /// The WaveFormat(sampleRate, 2) constructor gives 16-bit stereo PCM, so a sampleRate of
        /// 44100 writes 44100 × 2 channels × 2 bytes = 176400 bytes per second.
        /// </summary>
        public static void BeginRecord(string fileName, int sampleRate, int deviceNumber)
        {
            try 
            {
                LogWriter.Write("BeginRecord " + fileName, LogWriter.Log4OmLogLevel.Information);

                // Creates the target folder first, because WaveFileWriter cannot create a file in
                // a missing directory.
                if (!Directory.Exists(Path.GetDirectoryName(fileName)))
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(fileName));
                }

                _waveSource = new WaveIn();
                _waveSource.DeviceNumber = deviceNumber;
                _waveSource.NumberOfBuffers = 2;
                _waveSource.WaveFormat = new WaveFormat(sampleRate, 2);

                // The writer is opened before the handlers are attached and recording starts, so
                // the first DataAvailable call already finds _waveFile set.
                _waveFile = new WaveFileWriter(fileName, _waveSource.WaveFormat);
                
                _waveSource.DataAvailable += new EventHandler<WaveInEventArgs>(waveSource_DataAvailable);
                _waveSource.RecordingStopped += new EventHandler<StoppedEventArgs>(waveSource_RecordingStopped);
                
                _waveSource.StartRecording();

                // Listeners hear true only after StartRecording returned without throwing.
                if (RegistrationStatusEvent != null)
                {
                    RegistrationStatusEvent(true);
                }
            }
            catch (System.Exception exception)
            {
                // The source is stopped only if it was created before the failure.
                if (_waveSource != null)
                {
                    _waveSource.StopRecording();
                }
                LogWriter.Write("BeginRecord", exception);
            }

        }

        /// <summary>
        /// NAudio raises RecordingStopped after StopRecording, so listeners hear false at that
        /// point.
        /// </summary>
        private static void waveSource_RecordingStopped(object sender, EventArgs e)
        {
            if (RegistrationStatusEvent != null)
            {
                RegistrationStatusEvent(false);
            }
        }

        private static void waveSource_DataAvailable(object sender, WaveInEventArgs e)
        {
            try
            {
                // Only BytesRecorded bytes are written, because the buffer can be only partly
                // filled.
                _waveFile.Write(e.Buffer, 0, e.BytesRecorded);
            }
            catch (Exception exception)
            {
                LogWriter.Write("waveSource_DataAvailable", exception);
            }
        }

        /// <summary>
        /// Stops the source before closing the writer, so data arriving up to the stop still has an
        /// open file. Closing the writer finalises the WAV header sizes. If no recording is active,
        /// _waveSource is null and the resulting exception is caught and logged.
        /// </summary>
        public static void TerminateRecord()
        {
            try
            {
                LogWriter.Write("TerminateRecord", LogWriter.Log4OmLogLevel.Information);

                _waveSource.StopRecording();
                _waveSource.Dispose();
                _waveSource = null;
                _waveFile.Close();
                _waveFile = null;
            }
            catch (Exception exception)
            {
                LogWriter.Write("TerminateRecord", exception);
            }
        }

        public static void BeginPlay(string fileName, int deviceNumber)
        {
            try
            {
                if (_waveOut != null)
                {
                    // The current device is detached from PlaybackStopped, stopped and released
                    // here, together with its reader.
                    _waveOut.PlaybackStopped -= new EventHandler<StoppedEventArgs>(waveOut_PlaybackStopped);
                    if (_waveOut.PlaybackState == NAudio.Wave.PlaybackState.Playing || _waveOut.PlaybackState == NAudio.Wave.PlaybackState.Paused)
                    {
                        _waveOut.Stop();
                        if (ReproductionStatusEvent != null)
                        {
                            ReproductionStatusEvent(false);
                        }
                    }
                    DisposeAudio();
                }

                // A missing file ends the call after any earlier playback was torn down, with no
                // true status raised.
                if (!File.Exists(fileName))
                {
                    return;
                }

                _waveReader = new WaveFileReader(fileName);
                _waveOut = new WaveOut();
                _waveOut.DeviceNumber = deviceNumber;
                // WaveChannel32 converts the reader's samples to 32-bit float stereo before they
                // reach the output device.
                _waveOut.Init(new WaveChannel32(_waveReader));
                _waveOut.Volume = 1F;
                // The handler is attached after Init and before Play, so a stop at any time after
                // Play reaches it.
                _waveOut.PlaybackStopped += new EventHandler<StoppedEventArgs>(waveOut_PlaybackStopped);
                _waveOut.Play();

                if (ReproductionStatusEvent != null)
                {
                    ReproductionStatusEvent(true);
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("BeginPlay", exception);

                // Releases whichever of the reader and output were created before the failure,
                // then reports not playing.
                if (_waveReader != null)
                {
                    _waveReader.Close();
                    _waveReader.Dispose();
                    _waveReader = null;
                }

                if (_waveOut != null)
                {
                    _waveOut.Stop();
                    _waveOut.Dispose();
                    _waveOut = null;
                }

                if (ReproductionStatusEvent != null)
                {
                    ReproductionStatusEvent(false);
                }
            }
        }

        /// <summary>
        /// Only stops a device that is Playing, and a paused one is left as it is. The release then
        /// happens in waveOut_PlaybackStopped.
        /// </summary>
        public static void StopPlay()
        {
            try
            {
                if (_waveOut != null)
                {
                    if (_waveOut.PlaybackState == PlaybackState.Playing)
                    {
                        _waveOut.Stop();
                    }
                }
            }
            catch (Exception exception)
            {
                LogWriter.Write("StopPlay", exception);
            }
        }

        private static void waveOut_PlaybackStopped(object sender, EventArgs e)
        {
            try
            {
                // False is raised only when there is a subscriber and an output still exists.
                // DisposeAudio runs in every case.
                if (ReproductionStatusEvent != null && _waveOut != null)
                {
                    if (_waveOut.PlaybackState == PlaybackState.Playing)
                    {
                        _waveOut.Stop();
                    }

                    ReproductionStatusEvent(false);
                }

                DisposeAudio();
            }
            catch (Exception exception)
            {
                LogWriter.Write("waveOut_PlaybackStopped", exception);
            }
        }

        /// <summary>
        /// Releases the output before the reader it reads from and nulls each field, so repeated
        /// calls do nothing. Any exception is swallowed without logging.
        /// </summary>
        public static void DisposeAudio()
        {
            try
            {
                if (_waveOut != null)
                {
                    LogWriter.Write("_waveOut.Dispose()", LogWriter.Log4OmLogLevel.Debug);

                    _waveOut.Dispose();
                    _waveOut = null;
                }

                if (_waveReader != null)
                {
                    LogWriter.Write("_waveReader.Dispose()", LogWriter.Log4OmLogLevel.Debug);

                    _waveReader.Close();
                    _waveReader.Dispose();
                    _waveReader = null;
                }
            }
            catch { }
        }
        #endregion
    }
}
