/*
 * Tracks an optional tractor test mode that starts unset, and announces each change through
 * TractorTestModeChanged with the new mode and the previous one, which is null when none was set
 * before. IsTractorModeDefined tells whether a value exists yet. The two mode checks compare the
 * nullable field and return false while it is unset, whereas reading the TractorTestMode property
 * at that point throws.
 */
using System;

namespace CalleVik.DomainObjects
{
    public class TractorTestModeChangedEventArgs: System.EventArgs
    {
        private TractorTestMode _tractorTestMode;
        public TractorTestMode TractorTestMode
        {
            get { return _tractorTestMode; }
        }
        /// <summary>
        /// Nullable because the first change has no prior mode to report.
        /// </summary>
        private TractorTestMode? _oldTractorTestMode;
        public TractorTestMode? OldTractorTestMode
        {
            get { return _oldTractorTestMode; }
        }
        public TractorTestModeChangedEventArgs(TractorTestMode tractorTestMode, TractorTestMode? oldTractorTestMode)
        {
            _tractorTestMode = tractorTestMode;
            _oldTractorTestMode = oldTractorTestMode;
        }
    }

    public class clsTractorTestMode
    {

        public event TractorTestModeChangedEventHandler TractorTestModeChanged;

        private TractorTestMode? _tractorTestMode;

        public TractorTestMode TractorTestMode
        {
            get 
            {
                if (_tractorTestMode == null)
                {
                    throw new System.NullReferenceException();
                }

                return _tractorTestMode.Value; 
            }
            set 
            {
                // An unset field always passes, so the first assignment raises the event even for
                // the default enum value; setting the same mode again is ignored.
                if (
                    (!_tractorTestMode.HasValue) ||
                    (value != _tractorTestMode)
                    )
                {
                    // _tractorTestMode still the old value.
                    TractorTestMode? _oldTractorTestMode = _tractorTestMode;
                    _tractorTestMode = value;
                    // Handlers run synchronously inside the setter, before it returns to the
                    // caller.
                    if (TractorTestModeChanged != null)
                    {
                        // also _tractorTestMode has now the new value.
                        TractorTestModeChanged(this, new TractorTestModeChangedEventArgs(value, _oldTractorTestMode));
                    }
                }
            }
        }

        public bool IsTractorModeDefined()
        {
            return _tractorTestMode.HasValue;
        }

        public bool IsTractorPTOMode()
        {
            return (_tractorTestMode == TractorTestMode.TractorPTO);
        }
        public bool IsTractorEngineMode()
        {
            return (_tractorTestMode == TractorTestMode.TractorEngine);
        }


    }
}
