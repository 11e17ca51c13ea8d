/*
 * Runs a per-device background loop that checks the device's event capabilities, loads its
 * analytics configuration and drives an event monitor until it stops, then retries after a growing
 * delay. Each batch of notification messages is classified by topic and parsed into motion,
 * digital input, digital output or analytics events. The events are grouped by channel index and
 * raised through DeviceEventProcessed. A nested tracker remembers active motion states and, on a
 * 450 ms timer, feeds repeated motion events back through the same grouping. Process sets a shared
 * auto-reset event that cuts the retry wait short, and the loop's finally block raises Exit.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using VMSManagedDevices.Common;
using VMSManagedDevices.Onvif.Clients;
using VMSManagedDevices.Serialization;

namespace VMSManagedDevices.Onvif.Events
{
    using Logging;
    using Wcf = Wcf.MessageContracts.Onvif;

    /// <summary>
    /// Represents a device event monitor.
    /// </summary>
    internal class DeviceEventMonitor : ThreadServiceBase
    {
        /// <summary>
        /// Source of the cancellation token, client, context and analytics configuration used by
        /// DoWork; the constructor rejects null, so it is never null afterwards.
        /// </summary>
        private readonly Device _device;
        /// <summary>
        /// Counts worker thread starts; GetThreadName increments it atomically so each new thread
        /// gets a distinct Start number in its name.
        /// </summary>
        private int _startCount;
        /// <summary>
        /// Created non-signaled. Process sets it to wake DoWork from its retry wait, and ResetForce
        /// clears it after each wait and when DoWork ends, so a stale signal does not shorten a
        /// later wait.
        /// </summary>
        private readonly AutoResetEvent _forceEvent = new AutoResetEvent(false);

        /// <summary>
        /// Initializes a new instance of the <see cref="DeviceEventMonitor"/> class.
        /// </summary>
        /// <param name="device">Device to use.</param>
        public DeviceEventMonitor(Device device)
            : base(false)
        {
            this._device = device ?? throw new ArgumentNullException(nameof(device));
        }

        /// <summary>
        /// Starts monitoring. Optionally triggers a monitoring process unless it is already started.
        /// </summary>
        /// <param name="force">Indicates whether to process even if already started.</param>
        public void Start(bool force)
        {
            // Only when the base Start returns false and force is set is the force event signaled,
            // so a DoWork loop sitting in its retry wait wakes and begins a new monitoring pass at
            // once.
            if (!this.Start() && force)
            {
                this.Process();
            }
        }

        /// <summary>
        /// Triggers a monitoring process.
        /// </summary>
        public void Process()
        {
            // Because the event is auto-reset, a signal set while no wait is in progress stays
            // pending until DoWork's next WaitAny consumes it or ResetForce clears it; several
            // calls before that collapse into one early retry.
            this._forceEvent.Set();
        }

        /// <inheritdoc/>
        protected override void OnDispose(bool disposing)
        {
            // The force event is released only on explicit disposal, before the base class does
            // its own cleanup.
            if (disposing)
            {
                this._forceEvent.Dispose();
            }

            base.OnDispose(disposing);
        }

        /// <summary>
        /// Occurs after device events are parsed.
        /// </summary>
        public event EventHandler<DeviceEventsArgs> DeviceEventProcessed;

        /// <summary>
        /// Occurs when a message is received from the monitored device.
        /// </summary>
        public event EventHandler<NotificationMessageEventArgs> MessageReceived;

        /// <summary>
        /// Builds the retry delay shared by all passes of DoWork, starting from zero with a second
        /// argument of 20 seconds and a growth function applied when the delay is increased.
        /// </summary>
        private static Delay GetDefaultDelay()
        {
            return new Delay(
                TimeSpan.Zero,
                TimeSpan.FromSeconds(20),
                span =>
                {
                    // A zero span becomes 250 ms and any positive span is doubled, with Math.Min
                    // bounding it by TimeSpan.MaxValue, so successive values run 0, 250, 500,
                    // 1000, 2000 ms and so on.
                    return span > TimeSpan.Zero
                        ? TimeSpan.FromTicks(Math.Min(span.Ticks * 2, TimeSpan.MaxValue.Ticks))
                        : TimeSpan.FromMilliseconds(250);
                });
        }

        /// <summary>
        /// Occurs when a communication error has occured.
        /// </summary>
        public event EventHandler<CommunicationErrorEventArgs> CommunicationError;

        /// <inheritdoc/>
        protected override void DoWork(CancellationToken cancellationToken)
        {
            var logger = Logger.Default;
            // Every log entry written during this DoWork call carries the device id and host,
            // which tells this monitor's output apart from others sharing the same logger.
            using var loggerScope = logger.BeginScope(new Dictionary<string, object>
                {
                    { "DeviceId", this._device.DeviceId }, { "Host", this._device.NetworkConfig.GetHostLogString() }
                });

            // Set on each exit path that finds the device unable to supply events, and reported
            // through ExitEventArgs.NotSupported in the finally block.
            var notSupported = false;
            try
            {
                // One delay object serves all iterations; it grows in the catch block on failure
                // and is reset once a pass reaches the point of running the event monitor.
                var communicationDelay = GetDefaultDelay();
                // Either the service's own token or the device's token stops the loop; the device
                // token is checked only here, not in the wait below, so a cancelled device ends
                // the loop at the start of the next iteration.
                while (!cancellationToken.IsCancellationRequested && !this._device.CancellationToken.IsCancellationRequested)
                {
                    try
                    {
                        // Context and capabilities are fetched fresh on every pass, so each
                        // reconnect works from the device's current answers.
                        var context = this._device.GetContext(cancellationToken);
                        var capabilities = this._device.Client.GetDeviceCapabilities(context);
                        // A device without an Events capability, or with an empty Events address,
                        // ends monitoring for good with NotSupported set instead of retrying.
                        if (capabilities.Events == null)
                        {
                            Logger.Default.LogWarning("Device does not provide Events. Exit monitoring.");
                            notSupported = true;
                            return;
                        }

                        if (string.IsNullOrEmpty(capabilities.Events?.XAddr))
                        {
                            Logger.Default.LogWarning("Device does not provide Events.XAddr. Exit monitoring.");
                            notSupported = true;
                            return;
                        }

                        // Missing pull-point support only logs a message; monitoring still goes on
                        // with the event monitor the client returns.
                        if (capabilities.Events?.WSPullPointSupport != true)
                        {
                            Logger.Default.LogInformation("Device does not support pull point subscription.");
                        }

                        // A null analytics configuration is tolerated: ParseMessage then skips
                        // both rule-engine parsing and event-properties parsing, and
                        // ProcessDeviceEvents has no channel map, so only events without a video
                        // source token get through.
                        var analyticsConfiguration = this._device.Client.GetAnalyticsConfiguration(context);
                        if (analyticsConfiguration == null)
                        {
                            Logger.Default.LogInformation("Video analytics configuration is missing or could not be loaded. VCA events will not be processed.");
                        }

                        var eventMonitor = this._device.Client.GetEventMonitor(context);
                        // The pull message limit comes from the client's options and is applied
                        // before Run is called.
                        eventMonitor.PullMessageLimit = this._device.Client.OnvifClientOptions.PullMessageLimit;

                        // Reaching this point counts as a successful connection, so the backoff
                        // restarts from its first value for the next failure.
                        communicationDelay.Reset();
                        // A fresh tracker for every pass; the using declaration disposes it,
                        // stopping its timer, when this try block is left, whether Run returns or
                        // throws.
                        using var motionEventTracker = new MotionEventTracker();
                        Logger.Default.LogInformation("Event monitoring started");
                        // Blocks until the event monitor's Run returns; a normal return falls
                        // through to the wait below and then to a new pass.
                        this.Monitor(motionEventTracker, analyticsConfiguration, eventMonitor, cancellationToken);
                    }
                    catch (OperationCanceledException ex)
                    {
                        // Cancellation ends the loop without raising CommunicationError; the
                        // finally block still runs.
                        Logger.Default.LogDebug(ex);
                        return;
                    }
                    catch (OutOfMemoryException)
                    {
                        // Out-of-memory is rethrown rather than retried, after the finally block
                        // has run.
                        throw;
                    }
                    catch (Exception ex)
                    {
                        logger.LogInformation(ex);

                        // An ONVIF fault whose code MessageFaultHelper classifies as not supported
                        // ends monitoring permanently with NotSupported set.
                        if (ex is OnvifFaultException onvifFaultEx && MessageFaultHelper.IsNotSupported(onvifFaultEx.Code))
                        {
                            Logger.Default.LogWarning("Device does not support a required method. Exit monitoring.");
                            notSupported = true;
                            return;
                        }

                        // Increase runs on every other failure, growing the wait, because it is
                        // the first operand. Only when it returns false and the exception is a
                        // communication error are CommunicationError subscribers asked; one that
                        // sets ExitMonitor ends the loop, otherwise the loop retries after the
                        // wait.
                        if (!communicationDelay.Increase() && Helpers.IsCommunicationException(ex))
                        {
                            var ea = new CommunicationErrorEventArgs();
                            this.OnCommunicationError(ea);
                            if (ea.ExitMonitor)
                            {
                                Logger.Default.LogInformation("Communication error. Cancel requested. Exit monitoring.");
                                return;
                            }
                        }
                    }

                    if (communicationDelay.Interval > TimeSpan.Zero)
                    {
                        Logger.Default.LogTrace($"Wait {communicationDelay.Interval.TotalMilliseconds} ms");
                    }

                    try
                    {
                        // Index 0 is the cancellation token's handle, so cancellation during the
                        // wait ends the loop; a signal from Process (index 1) or a timeout falls
                        // through to the next pass. A zero Interval makes this a non-blocking
                        // check.
                        if (WaitHandle.WaitAny(new WaitHandle[] { cancellationToken.WaitHandle, this._forceEvent }, communicationDelay.Interval) == 0)
                        {
                            return;
                        }

                        // Clears a Process signal that arrived after WaitAny returned, so it does
                        // not cut the next wait short.
                        this.ResetForce();
                    }
                    catch
                    {
                        // Any exception from the wait itself ends the loop rather than retrying.
                        return;
                    }
                }
            }
            finally
            {
                // Runs on every exit path of the loop, clearing any pending force signal before a
                // later start and raising Exit with the NotSupported flag gathered above.
                this.ResetForce();
                this.OnExit(new ExitEventArgs { NotSupported = notSupported });
            }
        }

        /// <summary>
        /// Reset force event to its non-signaled state.
        /// </summary>
        private void ResetForce()
        {
            this._forceEvent.Reset();
        }

        /// <summary>
        /// Connects this pass's tracker and event monitor for the duration of Run. Incoming
        /// messages are parsed against the analytics configuration, tracker repeats are grouped
        /// with the configuration's channel map, and a monitor stop clears the tracker. The
        /// handlers are removed in the finally block so the closures over this pass's tracker and
        /// configuration stop firing once Run returns.
        /// </summary>
        private void Monitor(MotionEventTracker motionEventTracker, AnalyticsConfiguration analyticConfiguration, EventMonitor eventMonitor, CancellationToken cancellationToken)
        {
            // Repeat events come from the tracker's System.Threading.Timer callback, so
            // DeviceEventProcessed can be raised on a thread-pool thread as well as from the
            // message handler.
            EventHandler<MotionEventTracker.DeviceEventArgs> deviceEventRepeatHandler = (sender, args) => this.ProcessDeviceEvents(args.DeviceEvents, analyticConfiguration?.Channels);
            EventHandler<NotificationMessageEventArgs> messageReceivedHandler = (sender, args) => this.OnNotificationMessageReceived(args, analyticConfiguration, motionEventTracker);
            EventHandler stoppedHandler = (sender, args) => motionEventTracker.Reset();

            motionEventTracker.DeviceEventRepeat += deviceEventRepeatHandler;
            eventMonitor.MessageReceived += messageReceivedHandler;
            eventMonitor.Stopped += stoppedHandler;

            try
            {
                eventMonitor.Run(cancellationToken);
            }
            finally
            {
                eventMonitor.Stopped -= stoppedHandler;
                eventMonitor.MessageReceived -= messageReceivedHandler;
                motionEventTracker.DeviceEventRepeat -= deviceEventRepeatHandler;
            }
        }

        /// <inheritdoc/>
        protected override void OnStarted()
        {
            Logger.Default.LogDebug(string.Empty);
            base.OnStarted();
        }

        /// <inheritdoc/>
        protected override void OnStopped(StoppedEventArgs eventArgs)
        {
            Logger.Default.LogDebug($"IsCancelled:{eventArgs.IsCancelled}");
            base.OnStopped(eventArgs);
        }

        /// <inheritdoc/>
        protected override string GetThreadName()
        {
            // Called for each new worker thread; the atomic increment gives Start=1 for the first
            // start and Start=2 for the next, even if two starts race.
            var n = Interlocked.Increment(ref this._startCount);
            return $"EventMonitorThread [DeviceId={this._device.DeviceId}, Start={n}]";
        }

        /// <inheritdoc/>
        protected override void OnExceptionOccurred(ExceptionOccurredEventArgs e)
        {
            Logger.Default.LogWarning(e.Exception);
            base.OnExceptionOccurred(e);
        }

        /// <summary>
        /// Occurs after device events are parsed.
        /// </summary>
        /// <param name="e">Event data.</param>
        protected virtual void OnDeviceEventProcessed(DeviceEventsArgs e)
        {
            this.DeviceEventProcessed?.Invoke(this, e);
        }

        /// <summary>
        /// Occurs when a message is received from the monitored device.
        /// </summary>
        /// <param name="e">Event data.</param>
        protected virtual void OnMessageReceived(NotificationMessageEventArgs e)
        {
            this.MessageReceived?.Invoke(this, e);
        }

        /// <summary>
        /// Classifies a topic in two steps: the first segment gives the topic category, and the
        /// remaining segments, joined with '/', select the specific kind. After prefix removal,
        /// VideoSource/MotionAlarm gives Motion, Device/Trigger/Relay gives DigitalOutput, and any
        /// RuleEngine topic gives Vca. Matching is ordinal and case-sensitive, and unmatched
        /// combinations return Unknown.
        /// </summary>
        private static EventCategory GetEventCategory(string topic)
        {
            topic = XmlUtils.RemoveNsPrefix(topic);
            var chunks = topic.Split('/');

            // Unknown is returned before the remainder is built, so topics under an unrecognised
            // root never reach the inner switches.
            var topicCategory = GetTopicCategory(topic);
            switch (topicCategory)
            {
                case TopicCategory.Unknown:
                    return EventCategory.Unknown;
            }

            // Only the first segment is dropped, so Device/Trigger/DigitalInput is compared as
            // Trigger/DigitalInput, and deeper paths must match a case label exactly.
            var category = string.Join("/", chunks.Skip(1));
            switch (topicCategory)
            {
                // Every video or audio analytics topic, RuleEngine ones included, counts as VCA
                // whatever its remainder.
                case TopicCategory.VideoAnalytics:
                case TopicCategory.AudioAnalytics:
                    return EventCategory.Vca;

                case TopicCategory.VideoSource:
                    switch (category)
                    {
                        case "MotionDetection":
                        case "MotionAlarm":
                            return EventCategory.Motion;

                        case "FaceDetection":
                        case "TamperingDetection":
                            return EventCategory.Vca;
                    }

                    break;

                case TopicCategory.Device:
                    switch (category)
                    {
                        case "Trigger/DigitalInput":
                            return EventCategory.DigitalInput;

                        case "Trigger/Relay":
                            return EventCategory.DigitalOutput;

                        // A Device topic whose remainder is VirtualInput is reported as a digital
                        // input, like Trigger/DigitalInput.
                        case "VirtualInput":
                            return EventCategory.DigitalInput;
                    }

                    break;

                case TopicCategory.AudioSource:
                    switch (category)
                    {
                        case "AudioDetection":
                            return EventCategory.Vca;
                    }

                    break;
            }

            return EventCategory.Unknown;
        }

        /// <summary>
        /// Maps only the first topic segment. RuleEngine is folded into VideoAnalytics and a
        /// VirtualInput root into Device, while any other root, or a difference in letter case,
        /// yields Unknown.
        /// </summary>
        private static TopicCategory GetTopicCategory(string topic)
        {
            topic = XmlUtils.RemoveNsPrefix(topic);
            var chunks = topic.Split('/');
            if (chunks.Length < 1)
            {
                return TopicCategory.Unknown;
            }

            switch (chunks[0])
            {
                case "VideoSource":
                    return TopicCategory.VideoSource;

                case "VideoAnalytics":
                case "RuleEngine":
                    return TopicCategory.VideoAnalytics;

                case "Device":
                case "VirtualInput":
                    return TopicCategory.Device;

                case "AudioSource":
                    return TopicCategory.AudioSource;

                case "AudioAnalytics":
                    return TopicCategory.AudioAnalytics;

                default:
                    return TopicCategory.Unknown;
            }
        }

        /// <summary>
        /// Handles one batch from the event monitor. MessageReceived subscribers see the raw batch
        /// first, then every message is parsed, the resulting events are pooled, and a single
        /// ProcessDeviceEvents call groups and raises them. A failure in one message is logged and
        /// does not stop the others.
        /// </summary>
        private void OnNotificationMessageReceived(NotificationMessageEventArgs ea, AnalyticsConfiguration analyticConfiguration, MotionEventTracker motionEventTracker)
        {
            this.OnMessageReceived(ea);

            Logger.Default.LogDebug(() => $"Received {ea.NotificationMessages?.Length ?? 0} message(s).");
            var deviceEvents = new List<DeviceEvent>();
            foreach (var messageHolder in ea.NotificationMessages)
            {
                try
                {
                    Logger.Default.LogDebug(() => "Notification Message:\r\n" + XmlUtils.FormatXml(messageHolder?.Message?.OuterXml));
                    // Null holders are skipped after the debug dump, because ParseMessage rejects
                    // null with an exception.
                    if (messageHolder == null)
                    {
                        continue;
                    }

                    Logger.Default.LogTrace(() => "Message parsing started");
                    // ParseMessage is a lazy iterator, so ToList is what actually runs the
                    // parsing, argument checks included, inside this try block. Null events from
                    // the nested parsers are filtered out, and an exception discards every event
                    // of this message.
                    var parsed = this.ParseMessage(messageHolder, analyticConfiguration, motionEventTracker).Where(x => x != null).ToList();
                    foreach (var deviceEvent in parsed)
                    {
                        Logger.Default.LogDebug(() => $"Event created: {deviceEvent.GetText()?.ReplaceNewLinesWithSpace()}");
                        deviceEvents.Add(deviceEvent);
                    }

                    Logger.Default.LogTrace(() => $"Message parsing complete: {parsed.Count} event(s) created.");
                }
                catch (Exception ex)
                {
                    Logger.Default.LogWarning(ex);
                }
            }

            // Called once per batch even when no events were produced; ProcessDeviceEvents returns
            // early for an empty list.
            this.ProcessDeviceEvents(deviceEvents, analyticConfiguration?.Channels);
        }

        /// <summary>
        /// Builds a digital input event from an InputToken source item and a LogicalState data
        /// item, both found by case-insensitive name. A missing token, a null token value or a
        /// missing state returns false with no event.
        /// </summary>
        private bool TryParseDigitalInputMessage(Wcf.Message message, out DeviceEvent deviceEvent)
        {
            var source = message.Source?.SimpleItem?.FirstOrDefault(x => string.Equals(x.Name, "InputToken", StringComparison.OrdinalIgnoreCase));
            var data = message.Data?.SimpleItem?.FirstOrDefault(x => string.Equals(x.Name, "LogicalState", StringComparison.OrdinalIgnoreCase));
            if (source == null)
            {
                Logger.Default.LogDebug("InputToken source not found");
                deviceEvent = null;
                return false;
            }

            if (source.Value == null)
            {
                Logger.Default.LogDebug("ReferenceToken is null");
                deviceEvent = null;
                return false;
            }

            if (data == null)
            {
                Logger.Default.LogDebug("LogicalState data not found");
                deviceEvent = null;
                return false;
            }

            // Comparing with true turns any result other than true into false, so a state that
            // does not parse as true is reported as an inactive input rather than dropped.
            var value = XmlUtils.ParseAsBool(data.Value) == true;
            Logger.Default.LogDebug("InputToken={0}, Value={1}", source.Value, value);
            deviceEvent = new DigitalInputEvent(
                source.Value,
                value,
                Helpers.GetOperation(message));

            return true;
        }

        /// <summary>
        /// Builds a digital output event from a RelayToken source item and a LogicalState data
        /// item. The state is read as active or inactive, ignoring case, or as an integer where any
        /// non-zero value means on: '1' gives true and '0' gives false, while a value such as
        /// 'true' matches none of them and yields no event.
        /// </summary>
        private bool TryParseDigitalOutputMessage(Wcf.Message message, out DeviceEvent deviceEvent)
        {
            if (message == null)
            {
                throw new ArgumentNullException(nameof(message));
            }

            // Both the source and data item lists must be present; a missing list logs and returns
            // without an event.
            if (message.Source?.SimpleItem == null)
            {
                Logger.Default.LogDebug("No source");
                deviceEvent = null;
                return false;
            }

            if (message.Data?.SimpleItem == null)
            {
                Logger.Default.LogDebug("No data");
                deviceEvent = null;
                return false;
            }

            var relayTokenItem = message.Source.SimpleItem?.FirstOrDefault(x => string.Equals(x.Name, "RelayToken", StringComparison.OrdinalIgnoreCase));
            if (relayTokenItem != null)
            {
                var relayLogicalStateItem = message.Data.SimpleItem?.FirstOrDefault(x => string.Equals(x.Name, "LogicalState", StringComparison.OrdinalIgnoreCase));
                if (relayLogicalStateItem != null)
                {
                    bool? value =
                        string.Equals(relayLogicalStateItem.Value, "active", StringComparison.OrdinalIgnoreCase) ? true :
                        string.Equals(relayLogicalStateItem.Value, "inactive", StringComparison.OrdinalIgnoreCase) ? false :
                        int.TryParse(relayLogicalStateItem.Value, out var i) ? i != 0 : null;
                    if (value != null)
                    {
                        Logger.Default.LogDebug("Set RelayToken={0}, RelayLogicalState={1}, Value={2}", relayTokenItem.Value, relayLogicalStateItem.Value, value);
                        deviceEvent = new DigitalOutputEvent(
                            relayTokenItem.Value,
                            value.Value,
                            Helpers.GetOperation(message));

                        return true;
                    }

                    Logger.Default.LogDebug("Failed to parse RelayToken={0}, RelayLogicalState={1}", relayTokenItem.Value, relayLogicalStateItem.Value);
                }
            }
            else
            {
                Logger.Default.LogDebug("Ignored, relay token is empty");
            }

            deviceEvent = null;
            return false;
        }

        /// <summary>
        /// Parses a message against the event properties the device publishes, independent of the
        /// category chosen for its topic. It looks up the description for the prefix-free topic and
        /// emits VcaEvents named by the description's Id and tagged with the
        /// VideoSourceConfigurationToken. Being an iterator, its argument checks run only when the
        /// result is enumerated.
        /// </summary>
        private IEnumerable<DeviceEvent> ParseEventMessage(string topic, Wcf.Message message, AnalyticsConfiguration analyticsConfiguration, MotionEventTracker motionEventTracker)
        {
            if (topic == null)
            {
                throw new ArgumentNullException(nameof(topic));
            }

            if (message == null)
            {
                throw new ArgumentNullException(nameof(message));
            }

            if (analyticsConfiguration == null)
            {
                throw new ArgumentNullException(nameof(analyticsConfiguration));
            }

            var properties = analyticsConfiguration.EventPropertiesConfiguration;

            var sourceItems = message.Source?.SimpleItem;
            var dataItems = message.Data?.SimpleItem;
            var videoSourceConfigToken = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "VideoSourceConfigurationToken", StringComparison.OrdinalIgnoreCase))?.Value;
            var videoAnalyticsConfigToken = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "VideoAnalyticsConfigurationToken", StringComparison.OrdinalIgnoreCase))?.Value;

            Logger.Default.LogTrace($"VideoSourceConfigurationToken={videoSourceConfigToken} VideoAnalyticsConfigurationToken={videoAnalyticsConfigToken}");

            // Find message descriptions
            var cleanTopic = XmlUtils.RemoveNsPrefix(topic);
            // A topic with no description, or one marked unsupported, produces nothing from this
            // path.
            var msgDescription = properties.FindMessageByCleanTopic(cleanTopic);
            if (msgDescription == null)
            {
                Logger.Default.LogDebug($"Message not found. Topic={topic} VideoSourceConfigurationToken={videoSourceConfigToken} VideoAnalyticsConfigurationToken={videoAnalyticsConfigToken}");
                yield break;
            }

            if (!msgDescription.IsSupported)
            {
                Logger.Default.LogDebug($"Message not supported. Topic={topic} VideoSourceConfigurationToken={videoSourceConfigToken} VideoAnalyticsConfigurationToken={videoAnalyticsConfigToken}");
                yield break;
            }

            // A description with no Boolean data item, or with no data description at all, has no
            // on/off state to read. Its message therefore counts as triggered every time it
            // arrives, and one event is emitted before the data items are examined.
            var isAlwaysTriggered = msgDescription.ConfigDescriptionMessages?.Data?.SimpleItemDescription?.Any(x => XmlDataTypeConverter.Default.GetXmlDataType(x.Type?.Name) == XmlDataTypeConverter.XmlDataType.Boolean) != true;
            if (isAlwaysTriggered)
            {
                Logger.Default.LogDebug("Triggered = {2}. VideoSourceConfigurationToken={0} VideoAnalyticsConfigurationToken={1}", videoSourceConfigToken, videoAnalyticsConfigToken, "always");
                yield return new VcaEvent(msgDescription.Id, Helpers.GetOperation(message)) { VideoSourceToken = videoSourceConfigToken };
            }

            if (dataItems == null)
            {
                yield break;
            }

            // Each data item whose name exactly matches a Boolean item in the description emits
            // one event when it parses as true. An item described with another type is only
            // logged, and names not in the description are skipped, so an always-triggered
            // description gets nothing more from this loop.
            foreach (var dataItem in dataItems)
            {
                if (dataItem == null)
                {
                    continue;
                }

                var name = dataItem.Name;
                var rawValue = dataItem.Value;

                var description = msgDescription.ConfigDescriptionMessages?.Data?.SimpleItemDescription?.FirstOrDefault(x => x.Name == name);
                if (description == null)
                {
                    continue;
                }

                var sType = description.Type?.Name;
                var xmlDataType = XmlDataTypeConverter.Default.GetXmlDataType(sType);
                if (xmlDataType == XmlDataTypeConverter.XmlDataType.Boolean)
                {
                    var isTriggered = Convert.ToBoolean(XmlDataTypeConverter.Default.Parse(rawValue, xmlDataType));
                    Logger.Default.LogDebug("Triggered = {3}. VideoSourceConfigurationToken={0} VideoAnalyticsConfigurationToken={1} Name={2}", videoSourceConfigToken, videoAnalyticsConfigToken, name, isTriggered);

                    if (isTriggered)
                    {
                        yield return new VcaEvent(msgDescription.Id, Helpers.GetOperation(message)) { VideoSourceToken = videoSourceConfigToken };
                    }
                }
                else
                {
                    Logger.Default.LogDebug("Unsupported xml data type {3}. VideoSourceConfigurationToken={0} VideoAnalyticsConfigurationToken={1} Name={2}", videoSourceConfigToken, videoAnalyticsConfigToken, name, sType);
                }
            }
        }

        /// <summary>
        /// Turns one notification holder into device events. The topic text is read from the first
        /// topic element, the message body is deserialized in the ONVIF schema namespace, and the
        /// topic's category picks a specialised parser. Whenever an analytics configuration exists,
        /// the event-properties parser then runs as well, so one message can yield two events, such
        /// as a MotionEvent and a VcaEvent for a motion topic the event properties also describe.
        /// </summary>
        private IEnumerable<DeviceEvent> ParseMessage(Wcf.NotificationMessageHolderType messageHolder, AnalyticsConfiguration analyticsConfiguration, MotionEventTracker motionEventTracker)
        {
            if (messageHolder == null)
            {
                throw new ArgumentNullException(nameof(messageHolder));
            }

            Logger.Default.LogTrace(() => XmlUtils.FormatXml(messageHolder.Message?.OuterXml) ?? "");

            if (messageHolder.Message == null)
            {
                Logger.Default.LogTrace("message = null");
                yield break;
            }

            // Only the first topic element is read; a missing element list or a null inner text
            // ends parsing without an event.
            if (messageHolder.Topic?.Any == null)
            {
                Logger.Default.LogTrace("No topic specified");
                yield break;
            }

            var topic = messageHolder.Topic.Any.FirstOrDefault()?.InnerText;
            if (topic == null)
            {
                Logger.Default.LogTrace("No topic specified");
                yield break;
            }

            // Deserialization runs only when the iterator is enumerated, so a malformed body
            // raises inside the caller's per-message try block.
            var message = XmlUtils.Deserialize<Wcf.Message>(messageHolder.Message, "http://www.onvif.org/ver10/schema");
            var category = GetEventCategory(topic);
            Logger.Default.LogDebug($"topic = {topic}, category= {category}");
            switch (category)
            {
                case EventCategory.Vca:
                    // VCA topics need the rule configuration; without it a VCA topic yields no
                    // events at all, since the event-properties parsing below needs it too.
                    if (analyticsConfiguration != null)
                    {
                        foreach (var parsedMessage in this.ParseVcaMessage(topic, message, analyticsConfiguration, motionEventTracker).Where(parsedMessage => parsedMessage != null))
                        {
                            yield return parsedMessage;
                        }
                    }

                    break;

                case EventCategory.DigitalInput:
                    if (this.TryParseDigitalInputMessage(message, out var digitalInputEvent))
                    {
                        yield return digitalInputEvent;
                    }

                    break;

                case EventCategory.Motion:
                    var motionEvent = this.ParseMotionMessage(topic, message, motionEventTracker);
                    if (motionEvent != null)
                    {
                        yield return motionEvent;
                    }

                    break;

                case EventCategory.DigitalOutput:
                    if (this.TryParseDigitalOutputMessage(message, out var digitalOutputEvent))
                    {
                        yield return digitalOutputEvent;
                    }

                    break;
            }

            // Runs for every category, Unknown included, so topics outside the known roots can
            // still produce events when the device's event properties describe them.
            if (analyticsConfiguration != null)
            {
                foreach (var parsedMessage in ParseEventMessage(topic, message, analyticsConfiguration, motionEventTracker).Where(parsedMessage => parsedMessage != null))
                {
                    yield return parsedMessage;
                }
            }
        }

        /// <summary>
        /// Reads the first data item named State, motion or MotionActive, ignoring case, as a
        /// boolean. Both true and false go to the tracker, which starts or stops repeating motion
        /// for that topic and item name, but only true returns an event. The event has no video
        /// source token, so it is grouped under channel -1.
        /// </summary>
        private DeviceEvent ParseMotionMessage(string topic, Wcf.Message message, MotionEventTracker motionEventTracker)
        {
            var dataItem = message.Data?.SimpleItem?.FirstOrDefault(x => string.Equals(x.Name, "State", StringComparison.OrdinalIgnoreCase) || string.Equals(x.Name, "motion", StringComparison.OrdinalIgnoreCase) || string.Equals(x.Name, "MotionActive", StringComparison.OrdinalIgnoreCase));
            if (dataItem == null)
            {
                return null;
            }

            if (!XmlUtils.TryParseAsBool(dataItem.Value, out var value))
            {
                return null;
            }

            motionEventTracker.SetMotion(topic, dataItem.Name, value);
            if (!value)
            {
                return null;
            }

            return new MotionEvent(Helpers.GetOperation(message));
        }

        /// <summary>
        /// Matches a rule-engine message to a configured analytics rule and emits events for its
        /// triggered data items. The rule name comes from a Rule source item, falling back to
        /// RuleName.
        /// </summary>
        private IEnumerable<DeviceEvent> ParseVcaMessage(string topic, Wcf.Message message, AnalyticsConfiguration analyticsConfiguration, MotionEventTracker motionEventTracker)
        {
            if (topic == null)
            {
                throw new ArgumentNullException(nameof(topic));
            }

            if (message == null)
            {
                throw new ArgumentNullException(nameof(message));
            }

            if (analyticsConfiguration == null)
            {
                throw new ArgumentNullException(nameof(analyticsConfiguration));
            }

            if (motionEventTracker == null)
            {
                throw new ArgumentNullException(nameof(motionEventTracker));
            }

            var analyticsRuleConfiguration = analyticsConfiguration.AnalyticsRuleConfiguration;

            var sourceItems = message.Source?.SimpleItem;
            var dataItems = message.Data?.SimpleItem;

            var ruleNameItem = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "Rule", StringComparison.OrdinalIgnoreCase));
            if (ruleNameItem == null)
            {
                ruleNameItem = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "RuleName", StringComparison.OrdinalIgnoreCase));
            }

            var ruleName = ruleNameItem?.Value;
            var videoSourceConfigToken = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "VideoSourceConfigurationToken", StringComparison.OrdinalIgnoreCase))?.Value;
            var videoRuleConfigToken = sourceItems?.FirstOrDefault(x => string.Equals(x.Name, "VideoRuleConfigurationToken", StringComparison.OrdinalIgnoreCase))?.Value;

            Logger.Default.LogTrace("VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName);

            Rule rule;
            // Without a rule name, the rule is looked up by topic, first within the
            // VideoRuleConfigurationToken and then across all configurations. With a name, lookups
            // run from most to least specific: token and name, name alone, token and topic, topic
            // alone, and finally the first of all rules carrying that name.
            if (string.IsNullOrEmpty(ruleName))
            {
                rule = analyticsRuleConfiguration.FindRuleByTopic(videoRuleConfigToken, topic) ??
                       analyticsRuleConfiguration.FindRuleByTopic(topic);
            }
            else
            {
                rule = analyticsRuleConfiguration.FindRule(videoRuleConfigToken, ruleName) ??
                       analyticsRuleConfiguration.FindRule(ruleName) ??
                       analyticsRuleConfiguration.FindRuleByTopic(videoRuleConfigToken, topic) ??
                       analyticsRuleConfiguration.FindRuleByTopic(topic) ??
                       analyticsRuleConfiguration.FindRules(ruleName).FirstOrDefault();
            }

            // A missing rule, rule description, message list or data list ends parsing with no
            // events.
            if (rule == null)
            {
                Logger.Default.LogDebug("Rule not found. VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName);
                yield break;
            }

            if (rule.ConfigDescription == null)
            {
                Logger.Default.LogDebug("Rule.ConfigDescription=null. VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName);
                yield break;
            }

            if (rule.ConfigDescription.Messages == null)
            {
                Logger.Default.LogDebug("Rule.ConfigDescription.Messages=null. VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName);
                yield break;
            }

            if (dataItems == null)
            {
                yield break;
            }

            var cleanTopic = XmlUtils.RemoveNsPrefix(topic);
            foreach (var dataItem in dataItems)
            {
                var name = dataItem.Name;
                var rawValue = dataItem.Value;

                // The item's description is taken from the first rule message that lists an item
                // with exactly this name; items the rule does not describe are skipped.
                var description = rule.ConfigDescription.Messages?.Select(x => x?.Data?.SimpleItemDescription?.FirstOrDefault(d => d.Name == name)).FirstOrDefault(x => x != null);
                if (description == null)
                {
                    continue;
                }

                var sType = description.Type?.Name;
                var xmlDataType = XmlDataTypeConverter.Default.GetXmlDataType(sType);
                // Only a type the converter does not recognise is skipped. Any recognised type is
                // parsed and handed to Convert.ToBoolean, which decides whether the item counts as
                // triggered; an exception from the conversion abandons this message in the
                // caller's per-message catch.
                if (xmlDataType == XmlDataTypeConverter.XmlDataType.Unknown)
                {
                    Logger.Default.LogDebug("Unsupported xml data type {3}. VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName, sType);
                    continue;
                }

                var value = Convert.ToBoolean(XmlDataTypeConverter.Default.Parse(rawValue, xmlDataType));
                Logger.Default.LogDebug("Triggered = {3}. VideoSourceConfigurationToken={0} VideoRuleConfigurationToken={1} Rule={2}", videoSourceConfigToken, videoRuleConfigToken, ruleName, value);

                // Motion-detector rules also drive motion tracking. For example, the prefix-free
                // topic RuleEngine/CellMotionDetector/Motion lowercases to a string containing
                // motiondetector/motion. A true value there updates the tracker for its video
                // source and yields a MotionEvent followed by a VcaEvent, while false only removes
                // the tracker entry.
                if (cleanTopic.ToLowerInvariant().Contains("motiondetector/motion") || rule.ConfigDescription.Name.Name.ToLowerInvariant().Contains("motiondetector"))
                {
                    motionEventTracker.SetVcaMotion(videoSourceConfigToken, topic, name, value);
                    if (value)
                    {
                        yield return new MotionEvent(Helpers.GetOperation(message)) { VideoSourceToken = videoSourceConfigToken };
                    }
                }

                if (!value)
                {
                    continue;
                }

                // The event name is built by Rule.GetRuleId from the rule's configured name and
                // the data item name.
                yield return new VcaEvent(Rule.GetRuleId(rule.Config.Name, name), Helpers.GetOperation(message)) { VideoSourceToken = videoSourceConfigToken };
            }
        }

        /// <summary>
        /// Merges one event into the per-channel collection, creating the channel's DeviceEvents
        /// and the needed list or dictionary on first use. VCA names are appended, so repeats
        /// within a batch are kept as duplicates. Digital input and output states are keyed by
        /// token, so the last value wins: input 1 reported true then false ends as false. Motion
        /// only marks the channel with a new MotionInfo.
        /// </summary>
        private void ProcessDeviceEvent(DeviceEvent deviceEvent, Dictionary<int, DeviceEvents> events, int channelIndex)
        {
            if (deviceEvent == null)
            {
                throw new ArgumentNullException(nameof(deviceEvent));
            }

            if (events == null)
            {
                throw new ArgumentNullException(nameof(events));
            }

            switch (deviceEvent.EventType)
            {
                case DeviceEventType.Vca:
                    var vcaEvent = (VcaEvent)deviceEvent;
                    var deviceEventCollection = events.GetOrCreate(channelIndex, x => new DeviceEvents());
                    if (deviceEventCollection.VcaEvents == null)
                    {
                        deviceEventCollection.VcaEvents = new List<KeyValuePair<string, string>>();
                    }

                    deviceEventCollection.VcaEvents.Add(new KeyValuePair<string, string>(vcaEvent.Name, null));
                    break;

                case DeviceEventType.DigitalInput:
                    var digitalInputEvent = (DigitalInputEvent)deviceEvent;
                    var deviceEventCollection1 = events.GetOrCreate(channelIndex, x => new DeviceEvents());
                    if (deviceEventCollection1.DigitalInputStates == null)
                    {
                        deviceEventCollection1.DigitalInputStates = new Dictionary<string, bool>();
                    }

                    deviceEventCollection1.DigitalInputStates[digitalInputEvent.Token] = digitalInputEvent.Value;
                    break;

                case DeviceEventType.DigitalOutput:
                    var digitalOutputEvent = (DigitalOutputEvent)deviceEvent;
                    var deviceEventCollection2 = events.GetOrCreate(channelIndex, x => new DeviceEvents());
                    if (deviceEventCollection2.DigitalOutputStates == null)
                    {
                        deviceEventCollection2.DigitalOutputStates = new Dictionary<string, bool>();
                    }

                    deviceEventCollection2.DigitalOutputStates[digitalOutputEvent.Token] = digitalOutputEvent.Value;
                    break;

                case DeviceEventType.Motion:
                    var deviceEventCollection3 = events.GetOrCreate(channelIndex, x => new DeviceEvents());
                    // The MotionInfo takes no data from the event; several motion events on one
                    // channel leave a single fresh instance.
                    deviceEventCollection3.MotionInfo = new MotionInfo();
                    break;
            }
        }

        /// <summary>
        /// Groups a list of events by channel and raises DeviceEventProcessed at most once. Events
        /// without a video source token go to channel -1. Events with a token go to the channel
        /// index mapped to it, and are dropped when the channel map is missing or lacks the token.
        /// A failure on one event is logged and the rest continue.
        /// </summary>
        private void ProcessDeviceEvents(IList<DeviceEvent> events, Dictionary<string, int> channels)
        {
            if (events == null || events.Count == 0)
            {
                return;
            }

            var deviceEvents = new Dictionary<int, DeviceEvents>();
            foreach (var deviceEvent in events)
            {
                try
                {
                    if (deviceEvent == null)
                    {
                        continue;
                    }

                    Logger.Default.LogDebug("Event: {0}", deviceEvent.GetText());
                    int channelIndex;
                    if (!deviceEvent.IsVideoSourceEvent)
                    {
                        channelIndex = -1;
                    }
                    else
                    {
                        if (deviceEvent.VideoSourceToken == null)
                        {
                            continue;
                        }

                        if (channels == null || !channels.TryGetValue(deviceEvent.VideoSourceToken, out channelIndex))
                        {
                            continue;
                        }
                    }

                    this.ProcessDeviceEvent(deviceEvent, deviceEvents, channelIndex);
                }
                catch (Exception ex)
                {
                    Logger.Default.LogWarning(ex);
                }
            }

            // Nothing is raised when every event was dropped; the serialized summary is built only
            // if debug logging evaluates the lambda, after subscribers have run.
            if (deviceEvents.Any())
            {
                this.OnDeviceEventProcessed(new DeviceEventsArgs(deviceEvents));
                Logger.Default.LogDebug(() => "OnDeviceEventProcessed " + Serializer.Default.Serialize(deviceEvents));
            }
        }

        /// <summary>
        /// Occurs when a communication error has occured.
        /// </summary>
        /// <param name="eventArgs">Event data.</param>
        protected virtual void OnCommunicationError(CommunicationErrorEventArgs eventArgs)
        {
            // Subscribers may set ExitMonitor on the shared arguments; DoWork reads it after this
            // returns to decide whether to stop.
            this.CommunicationError?.Invoke(this, eventArgs);
        }

        /// <summary>
        /// Occurs when the monitoring exits.
        /// </summary>
        public event EventHandler<ExitEventArgs> Exit;

        /// <summary>
        /// Occurs when the thread is exited.
        /// </summary>
        /// <param name="e">Event arguments.</param>
        protected virtual void OnExit(ExitEventArgs e)
        {
            this.Exit?.Invoke(this, e);
        }

        /// <summary>
        /// Represents COMMUNICATION ERROR event data.
        /// </summary>
        public class CommunicationErrorEventArgs
        {
            /// <summary>
            /// Gets or sets a value indicating whether to exit the event monitor.
            /// </summary>
            public bool ExitMonitor { get; set; }
        }

        /// <summary>
        /// Represents event monitoring exit data.
        /// </summary>
        public class ExitEventArgs
        {
            /// <summary>
            /// Gets or sets a value indicating whether the required features were not supported by the device.
            /// </summary>
            public bool NotSupported { get; set; }
        }

        /// <summary>
        /// Remembers which motion states are active and, while any are, runs a 450 ms periodic
        /// timer that raises DeviceEventRepeat with Repeated motion events. Plain motion is keyed
        /// by topic and item name, and rule-engine motion also by video source token. One lock
        /// guards all state, and CheckTimer keeps the timer running only while at least one entry
        /// exists.
        /// </summary>
        private class MotionEventTracker : IDisposable
        {
            /// <summary>
            /// Period of the repeat timer, and also its first due time when tracking starts.
            /// </summary>
            private static readonly TimeSpan Interval = TimeSpan.FromMilliseconds(450);

            private readonly Timer _timer;
            private bool _isDisposed;
            /// <summary>
            /// Mirrors whether the timer is running, so CheckTimer changes it only on a real
            /// transition.
            /// </summary>
            private bool _isWorking;
            private readonly Dictionary<(string Topic, string Name), EventData> _motionData = new Dictionary<(string Topic, string Name), EventData>();
            private readonly object _syncLock = new object();
            private readonly Dictionary<(string VideoSourceToken, string Topic, string Name), EventData> _vcaMotionData = new Dictionary<(string VideoSourceToken, string Topic, string Name), EventData>();

            /// <summary>
            /// Initializes a new instance of the <see cref="MotionEventTracker"/> class.
            /// </summary>
            public MotionEventTracker()
            {
                // The single-argument Timer constructor leaves the timer unscheduled, so it does
                // not fire until CheckTimer starts it.
                this._timer = new Timer(this.Callback);
            }

            /// <inheritdoc/>
            public void Dispose()
            {
                // The flag is set and the timer stopped under the lock, so a Callback that takes
                // the lock afterwards returns without raising; the timer itself is disposed
                // outside the lock. A second call returns at once.
                lock (this._syncLock)
                {
                    if (this._isDisposed)
                    {
                        return;
                    }

                    this._isDisposed = true;
                    this._isWorking = false;
                    this._timer.Change(Timeout.Infinite, Timeout.Infinite);
                }

                this._timer.Dispose();
            }

            /// <summary>
            /// Serializes the whole tracker under the lock for debug output; CheckTimer passes it
            /// as a deferred message, so it runs only when debug logging evaluates it.
            /// </summary>
            private string Debug()
            {
                lock (this._syncLock)
                {
                    return Serializer.Default.Serialize(this);
                }
            }

            public event EventHandler<DeviceEventArgs> DeviceEventRepeat;

            /// <summary>
            /// Resets the tracker so it stops tracking detections.
            /// </summary>
            public void Reset()
            {
                // Clears all tracked motion and lets CheckTimer stop the timer; Monitor calls this
                // when the event monitor stops, so no repeats continue past the stop.
                lock (this._syncLock)
                {
                    if (this._isDisposed)
                    {
                        return;
                    }

                    this._motionData.Clear();
                    this._vcaMotionData.Clear();
                    this.CheckTimer();
                }
            }

            /// <summary>
            /// A true value adds or refreshes the entry for this topic and item name with the
            /// current timestamp, and a false value removes it. CheckTimer then starts the timer on
            /// the first entry or stops it when the last one goes.
            /// </summary>
            public void SetMotion(string topic, string name, bool value)
            {
                Logger.Default.LogDebug($"name = {name} value={value}");
                lock (this._syncLock)
                {
                    if (this._isDisposed)
                    {
                        return;
                    }

                    var key = (topic, name);
                    if (value)
                    {
                        if (!this._motionData.TryGetValue(key, out var data))
                        {
                            data = new EventData();
                            this._motionData[key] = data;
                        }

                        data.Updated = Timestamp.GetTimestamp();
                    }
                    else
                    {
                        _ = this._motionData.Remove(key);
                    }

                    this.CheckTimer();
                }
            }

            /// <summary>
            /// Works like SetMotion, but the key includes the video source token, so the same rule
            /// item on two video sources is tracked and repeated separately.
            /// </summary>
            public void SetVcaMotion(string videoSource, string topic, string name, bool value)
            {
                Logger.Default.LogDebug($"name = {name} value={value}");
                lock (this._syncLock)
                {
                    if (this._isDisposed)
                    {
                        return;
                    }

                    var key = (videoSource, topic, name);
                    if (value)
                    {
                        if (!this._vcaMotionData.TryGetValue(key, out var data))
                        {
                            data = new EventData();
                            this._vcaMotionData[key] = data;
                        }

                        data.Updated = Timestamp.GetTimestamp();
                    }
                    else
                    {
                        _ = this._vcaMotionData.Remove(key);
                    }

                    this.CheckTimer();
                }
            }

            protected virtual void OnRepeated(DeviceEventArgs e)
            {
                this.DeviceEventRepeat?.Invoke(this, e);
            }

            /// <summary>
            /// Timer callback. Under the lock it drops entries whose Timeout is earlier than now,
            /// collects one Repeated motion event per distinct video source token among the
            /// rule-engine entries, and rechecks the timer. The event is raised only after the lock
            /// is released, so subscribers run without holding it.
            /// </summary>
            private void Callback(object state)
            {
                var timeStamp = Timestamp.GetTimestamp();
                var videoSourcesToRepeat = new List<DeviceEvent>();
                lock (this._syncLock)
                {
                    if (this._isDisposed)
                    {
                        return;
                    }

                    foreach (var item in this._motionData.Where(x => x.Value.Timeout < timeStamp).ToList())
                    {
                        _ = this._motionData.Remove(item.Key);
                    }

                    foreach (var item in this._vcaMotionData.Where(x => x.Value.Timeout < timeStamp).ToList())
                    {
                        _ = this._vcaMotionData.Remove(item.Key);
                    }

                    foreach (var videoSource in this._vcaMotionData.Select(x => x.Key.VideoSourceToken).Distinct())
                    {
                        videoSourcesToRepeat.Add(new MotionEvent(Operation.Repeated) { VideoSourceToken = videoSource });
                    }

                    // A channel-less repeat for plain motion is added only if no rule-engine entry
                    // already produced one with a null token. For example, rule entries for tokens
                    // A and null plus any plain motion give two events, A and null, not three.
                    if (this._motionData.Count != 0 && videoSourcesToRepeat.All(x => x.VideoSourceToken != null))
                    {
                        videoSourcesToRepeat.Add(new MotionEvent(Operation.Repeated));
                    }

                    this.CheckTimer();
                }

                if (videoSourcesToRepeat.Any())
                {
                    this.OnRepeated(new DeviceEventArgs(videoSourcesToRepeat));
                }
            }

            /// <summary>
            /// Checks timer and stops it if there are no motion data left.
            /// </summary>
            private void CheckTimer()
            {
                // Every caller in this class already holds the lock; the lock is re-entrant, so
                // the nested acquisition succeeds.
                lock (this._syncLock)
                {
                    Logger.Default.LogDebug(this.Debug);

                    var enabled = this._motionData.Any() || this._vcaMotionData.Any();
                    // Changing the timer only on a transition keeps the 450 ms rhythm steady while
                    // updates keep arriving, since each Change call restarts the due time.
                    if (enabled == this._isWorking)
                    {
                        return;
                    }

                    if (enabled)
                    {
                        this._timer.Change(Interval, Interval);
                        this._isWorking = true;
                    }
                    else
                    {
                        this._timer.Change(Timeout.Infinite, Timeout.Infinite);
                        this._isWorking = false;
                    }
                }
            }

            /// <summary>
            /// Carries the Repeated motion events built by Callback to DeviceEventRepeat
            /// subscribers.
            /// </summary>
            public class DeviceEventArgs : EventArgs
            {
                /// <summary>
                /// Initializes a new instance of the <see cref="DeviceEventArgs"/> class.
                /// </summary>
                /// <param name="deviceEvents">Repeated device events.</param>
                public DeviceEventArgs(IList<DeviceEvent> deviceEvents)
                {
                    this.DeviceEvents = deviceEvents;
                }

                /// <summary>
                /// Gets repeated device events.
                /// </summary>
                public IList<DeviceEvent> DeviceEvents { get; }
            }

            /// <summary>
            /// Per-entry timing: Updated holds the last timestamp at which the state was reported
            /// true, and Callback removes an entry once Timeout compares earlier than the current
            /// timestamp.
            /// </summary>
            public class EventData
            {
                public TimeSpan? Timeout;
                public TimeSpan Updated;
            }
        }

        /// <summary>
        /// Discriminator for the DeviceEvent subclasses; ProcessDeviceEvent casts to the matching
        /// subclass based on it.
        /// </summary>
        private enum DeviceEventType
        {
            Vca,
            DigitalInput,
            DigitalOutput,
            Motion,
        }

        /// <summary>
        /// Base of all parsed events. A non-null VideoSourceToken makes an event a video-source
        /// event, which ProcessDeviceEvents routes through the channel map; otherwise it goes to
        /// channel -1.
        /// </summary>
        private abstract class DeviceEvent
        {
            protected DeviceEvent(DeviceEventType eventType, Operation operation)
            {
                this.EventType = eventType;
                this.Operation = operation;
            }

            public DeviceEventType EventType { get; }

            public string VideoSourceToken { get; set; }

            public bool IsVideoSourceEvent => this.VideoSourceToken != null;

            public Operation Operation { get; }

            public virtual string GetText()
            {
                return $"Class={this.GetType()} EventType={this.EventType} VideoSourceToken={this.VideoSourceToken}";
            }
        }

        /// <summary>
        /// Payload of DeviceEventProcessed; keys are channel indexes from the analytics channel
        /// map, with -1 for events not tied to a video source.
        /// </summary>
        public class DeviceEventsArgs
        {
            public DeviceEventsArgs(Dictionary<int, DeviceEvents> deviceEvents)
            {
                this.DeviceEvents = deviceEvents;
            }

            /// <summary>
            /// Gets device events. The key is provided as an event channel.
            /// </summary>
            public Dictionary<int, DeviceEvents> DeviceEvents { get; }
        }

        /// <summary>
        /// Token names the input from the InputToken item; Value is the parsed logical state.
        /// </summary>
        private class DigitalInputEvent : DeviceEvent
        {
            public DigitalInputEvent(string token, bool value, Operation operation)
                : base(DeviceEventType.DigitalInput, operation)
            {
                this.Token = token;
                this.Value = value;
            }

            public string Token { get; }

            public bool Value { get; }

            public override string GetText()
            {
                return $"{nameof(DigitalInputEvent)} EventType={this.EventType} VideoSourceToken={this.VideoSourceToken} {nameof(this.Token)}={this.Token} {nameof(this.Value)}={this.Value}";
            }
        }

        /// <summary>
        /// Token names the relay from the RelayToken item; Value is true for an active or non-zero
        /// integer state.
        /// </summary>
        private class DigitalOutputEvent : DeviceEvent
        {
            public DigitalOutputEvent(string token, bool value, Operation operation)
                : base(DeviceEventType.DigitalOutput, operation)
            {
                this.Token = token;
                this.Value = value;
            }

            public string Token { get; }

            public bool Value { get; }

            public override string GetText()
            {
                return $"{nameof(DigitalOutputEvent)} EventType={this.EventType} VideoSourceToken={this.VideoSourceToken} {nameof(this.Token)}={this.Token} {nameof(this.Value)}={this.Value}";
            }
        }

        /// <summary>
        /// Has no data beyond its operation and optional video source token, so logging uses the
        /// base GetText output.
        /// </summary>
        private class MotionEvent : DeviceEvent
        {
            /// <summary>
            /// Initializes a new instance of the <see cref="MotionEvent"/> class.
            /// </summary>
            /// <param name="operation">Operation value.</param>
            public MotionEvent(Operation operation)
                : base(DeviceEventType.Motion, operation)
            {
            }
        }

        /// <summary>
        /// Outcome of GetEventCategory; it selects the specialised parser in ParseMessage, and
        /// Unknown leaves a message to the event-properties parsing only.
        /// </summary>
        private enum EventCategory
        {
            Unknown,
            Motion,
            DigitalInput,
            DigitalOutput,
            Vca,
        }

        /// <summary>
        /// Classification of a topic's first segment, produced by GetTopicCategory.
        /// </summary>
        private enum TopicCategory
        {
            Unknown,
            Device,
            VideoSource,
            VideoAnalytics,
            AudioSource,
            AudioAnalytics,
        }

        /// <summary>
        /// Name is the analytics rule id or the event-property message id; ProcessDeviceEvent
        /// appends it to the channel's VCA list.
        /// </summary>
        private class VcaEvent : DeviceEvent
        {
            public VcaEvent(string name, Operation operation)
                : base(DeviceEventType.Vca, operation)
            {
                this.Name = name;
            }

            public string Name { get; }

            public override string GetText()
            {
                return $"{nameof(VcaEvent)} EventType={this.EventType} VideoSourceToken={this.VideoSourceToken} {nameof(this.Name)}={this.Name}";
            }
        }
    }
}
