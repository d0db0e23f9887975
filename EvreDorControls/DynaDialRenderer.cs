/*
 * Builds a gauge image from an IDialViewModel by stacking three ChartDirector AngularMeter layers
 * at the same origin in a MultiChart. The first layer is the outer scale with its face, ring,
 * warning and error zones and captions. The second is an optional inner scale. The third is a
 * transparent layer that carries only the needle and the numeric readout. View-model events and
 * size changes set per-layer dirty flags and raise DialUpdated, but nothing is drawn until
 * DialImage is read, and then only layers whose flags are set are rebuilt. All geometry derives
 * from DialSize, so it must hold a usable size before the image is requested.
 */
using System;
using ChartDirector;
using CalleVik.ViewModels;
using System.Drawing;

namespace DynaTest.Controls
{
    public class DynaDialRendererLimitExceededEventArgs : System.EventArgs
    { }

    public class DynaDialRendererDialUpdatedEventArgs : System.EventArgs
    { }

    public delegate void DynaDialRendererLimitExceeded(object sender, DynaDialRendererLimitExceededEventArgs e);

    public delegate void DynaDialRendererDialUpdated(object sender, DynaDialRendererDialUpdatedEventArgs e);

    public class DynaDialRenderer
    {
        public DynaDialRenderer(string chartDirectorLicenceCode, IDialViewModel dialViewModel)
        {
            _chartDirectorLicenceCode = chartDirectorLicenceCode;
            _dialViewModel = dialViewModel;
            
            // A new reading affects only the needle and readout, so only the value layer is marked
            // for rebuild.
            _dialViewModel.CurrentValueChanged += (o, e) => 
                { 
                    _valueChanged = true;
                    OnDialUpdated();
                };
            // Scale changes mark all three layers, since each one calls setScale or draws zones
            // from view-model scale values.
            _dialViewModel.ScaleChanged += (o, e) => 
                { 
                    _valueChanged = true;
                    _outerDialChanged = true; 
                    _innerDialChanged = true; 
                    OnDialUpdated();
                };
            _dialViewModel.ConfigurationChanged += (o, e) => 
            { 
                _valueChanged = true;
                _outerDialChanged = true; 
                _innerDialChanged = true;
                OnDialUpdated();
            };
        }

        private string _chartDirectorLicenceCode;
        private IDialViewModel _dialViewModel;

        /// <summary>
        /// All flags start true, so the first read of DialImage builds every layer.
        /// </summary>
        private bool _valueChanged = true;
        private bool _outerDialChanged = true;
        private bool _innerDialChanged = true;

        /// <summary>
        /// Cached layers, replaced only when their flag is set; each holds whatever its builder
        /// returned, which is null if the builder threw before creating the meter.
        /// </summary>
        private AngularMeter _meterDial;
        private AngularMeter _meterInnerDial;
        private AngularMeter _meterValue;

        private Size _meterSize;
        /// <summary>
        /// Last composed image, returned unchanged while every flag is clear.
        /// </summary>
        private Image _dialImage;

        /// <summary>
        /// DialLimitExceeded is raised from inside the DialImage getter, so its subscribers run
        /// during rendering, on whichever thread reads DialImage.
        /// </summary>
        public event DynaDialRendererLimitExceeded DialLimitExceeded;
        public event DynaDialRendererDialUpdated DialUpdated;

        private void OnDialLimitExceeded()
        {
            if (DialLimitExceeded != null)
            {
                DialLimitExceeded(this, new DynaDialRendererLimitExceededEventArgs());
            }
        }

        private void OnDialUpdated()
        {
            if (DialUpdated != null)
            {
                DialUpdated(this, new DynaDialRendererDialUpdatedEventArgs());
            }
        }

        public Size DialSize 
        { 
            get
            {
                return _meterSize;
            }
            set
            {
                bool ev = false;

                // A changed size marks every layer, because all radii and text positions derive
                // from it; assigning the current size raises no event.
                if (_meterSize.Equals(value) == false)
                {
                    _valueChanged = true;
                    _outerDialChanged = true;
                    _innerDialChanged = true;
                    ev = true;
                }

                if (_meterSize != value)
                {
                    _meterSize = value;
                }

                if (ev == true)
                {
                    OnDialUpdated();
                }
            }
        }

        public Image DialImage 
        {
            get
            {
                // The image is recomposed if any layer is dirty. Each layer getter clears its own
                // flag and rebuilds, while clean layers are reused from cache, so a value-only
                // change rebuilds just the needle layer before merging.
                if (_valueChanged || _outerDialChanged || _innerDialChanged)
                {
                    // The licence code is registered before the MultiChart and any layers are
                    // created in this pass.
                    Chart.setLicenseCode(_chartDirectorLicenceCode);
                    MultiChart mc = new MultiChart((int)XSize, (int)YSize);

                    // Layers go in drawing order at (0,0), so the transparent inner and value
                    // layers land over the opaque outer face.
                    mc.addChart(0, 0, OuterDial);
                    if (_dialViewModel.ShowInner == true)
                    {
                        mc.addChart(0, 0, InnerDial);
                    }
                    mc.addChart(0, 0, ValueMeter);
                    _dialImage = mc.makeImage();
                }

                return _dialImage;
            }
        }

        /// <summary>
        /// Chart.CColor converts a System.Drawing.Color into ChartDirector's integer colour form.
        /// </summary>
        private int RingColour
        {
            get { return Chart.CColor(_dialViewModel.RingColour); }
        }

        /// <summary>
        /// metalColor turns the base colour into ChartDirector's metallic shading for the dial
        /// face.
        /// </summary>
        private int FaceColour
        {
            get { return Chart.metalColor(_dialViewModel.FaceColour); }
        }

        private int BackgroundColour
        {
            get { return Chart.CColor(_dialViewModel.BackgroundColour); }
        }

        private int NeedleColour
        {
            get { return Chart.CColor(_dialViewModel.NeedleColour); }
        }

        private int WarnColour
        {
            get { return Chart.CColor(_dialViewModel.WarnColour); }
        }

        private int ErrorColour
        {
            get { return Chart.CColor(_dialViewModel.ErrorColour); }
        }

        public int InnerDialAxisColour
        {
            get { return Chart.CColor(_dialViewModel.InnerDialAxisColour); }
        }

        public int InnerDialLabelColur
        {
            get { return Chart.CColor(_dialViewModel.InnerDialLabelColour); }
        }

        public int InnerDialTickColour
        {
            get { return Chart.CColor(_dialViewModel.InnerDialTickColour); }
        }

        /// <summary>
        /// Pixel height reserved below the meter area for the title.
        /// </summary>
        private int TitleOffset
        {
            get { return 24; }
        }

        private float XSize
        {
            get { return _meterSize.Width; }
        }

        private float YSize
        {
            get { return _meterSize.Height; }
        }

        private float YSizeLessTitle
        {
            get { return YSize - TitleOffset; }
        }

        private float XCentre
        {
            get { return XSize / 2; }
        }

        private float YCentre
        {
            get { return YSizeLessTitle / 2; }
        }

        /// <summary>
        /// Radius is the smaller half-dimension of the area above the title strip. For a 300 x 324
        /// size, the strip leaves 300 x 300, both centres are 150 and Radius is 150.
        /// </summary>
        private float Radius
        {
            get { return Math.Min(XCentre, YCentre); }
        }

        /// <summary>
        /// With Radius 150, the scale sits at 137, the ring band spans 138 to 140 and the face
        /// fills out to 140, so the ring lies just outside the scale.
        /// </summary>
        private float MeterRadius
        {
            get { return Radius - 13; }
        }

        private float FaceRadius
        {
            get { return Radius - 10; }
        }

        private float RingRadius
        {
            get { return Radius - 12; }
        }

        /// <summary>
        /// The inner scale radius is the smaller of three quarters of the meter radius and the
        /// meter radius less 39. A 137 meter radius gives min(102.75, 98) = 98. At 10 pixels or
        /// less it returns null and no inner scale is drawn; for example, a 37 meter radius gives
        /// -2.
        /// </summary>
        private float? InnerMeterRadius
        {
            get
            {
                float result;
                float mr;
                double tr;

                mr = MeterRadius;
                tr = Math.Min(mr * 0.75, mr - 3 * 13);
                result = (float)tr;

                return (tr > 10) ? result : (float?)null;
            }
        }

        /// <summary>
        /// The unit caption sits 0.4 Radius below the centre and the numeric readout 0.65 Radius
        /// below it. With Radius 150 and YCentre 150 these are 210 and 247.5, truncated to int when
        /// drawn.
        /// </summary>
        private float UnitDisplayOffset
        {
            get { return YCentre + Radius * 0.4f; }
        }

        private float ValueDisplayOffset
        {
            get { return YCentre + Radius * 0.65f; }
        }

        /// <summary>
        /// The scale sweeps 270 degrees, from -135 to +135 about the top, which leaves a 90 degree
        /// opening at the bottom where the captions sit.
        /// </summary>
        private float MeterAngle
        {
            get { return 270.0f; }
        }

        private float MeterStartAngle
        {
            get { return -(MeterAngle / 2); }
        }

        private float MeterEndAngle
        {
            get { return MeterAngle / 2; }
        }

        /// <summary>
        /// These accessors clear the flag before rebuilding, so the result is cached until the next
        /// invalidation, even if the builder returned null.
        /// </summary>
        private AngularMeter OuterDial
        {
            get
            {
                if (_outerDialChanged)
                {
                    _outerDialChanged = false;
                    _meterDial = getOuterDial();
                }
                return _meterDial;
            }
        }

        private AngularMeter InnerDial
        {
            get
            {
                if (_innerDialChanged)
                {
                    _innerDialChanged = false;
                    _meterInnerDial = getInnerDial();
                }
                return _meterInnerDial;
            }
        }

        private AngularMeter ValueMeter
        {
            get
            {
                if (_valueChanged)
                {
                    _valueChanged = false;
                    _meterValue = getValueMeter();
                }
                return _meterValue;
            }
        }

        private AngularMeter getOuterDial()
        {
            AngularMeter am = null;

            try
            {
                // The outer layer owns the opaque background; the inner and value layers are
                // transparent and overlay it.
                am = new AngularMeter((int)XSize, (int)YSize, (int)BackgroundColour);
                am.setMeter((int)XCentre, (int)YCentre, (int)MeterRadius, MeterStartAngle, MeterEndAngle);
                am.setLabelPos(true, 4);
                am.setScale(0, _dialViewModel.OuterMaxValueInDisplayUnits, _dialViewModel.OuterMajorTickInDisplayUnits,
                            _dialViewModel.OuterMinorTickInDisplayUnits, _dialViewModel.OuterMicroTickInDisplayUnits);
                am.setLineWidth(0, 2, 1);

                // The face disc is drawn first, then the ring band over its rim.
                am.addRing(0, (int)FaceRadius, FaceColour);
                am.addRing((int)RingRadius, (int)FaceRadius, RingColour);

                // The error zone runs from the error threshold to the scale maximum; a null or
                // non-positive threshold draws none.
                if (_dialViewModel.OuterErrorRangeInDisplayUnits != null && _dialViewModel.OuterErrorRangeInDisplayUnits > 0.0)
                {
                    am.addZone((double)_dialViewModel.OuterErrorRangeInDisplayUnits, _dialViewModel.OuterMaxValueInDisplayUnits, ErrorColour);
                }

                // The warn zone ends where the error zone starts, or at the maximum if there is no
                // error zone. With max 8000, warn 6000 and error 7000, the warn zone covers 6000
                // to 7000 and the error zone 7000 to 8000.
                if (_dialViewModel.OuterWarnRangeInDisplayUnits != null && _dialViewModel.OuterWarnRangeInDisplayUnits > 0.0)
                {
                    double warn;
                    double err;
                    double max;

                    max = _dialViewModel.OuterMaxValueInDisplayUnits;
                    warn = (double)_dialViewModel.OuterWarnRangeInDisplayUnits;
                    err = (_dialViewModel.OuterErrorRangeInDisplayUnits != null && _dialViewModel.OuterErrorRangeInDisplayUnits > 0.0) ? (double)_dialViewModel.OuterErrorRangeInDisplayUnits : max;

                    am.addZone(warn, err, WarnColour);
                }

                am.addText((int)XCentre, (int)UnitDisplayOffset, _dialViewModel.UnitDescription, "Arial", 10, (int)Chart.TextColor, (int)Chart.Center);
               
                // The title is anchored top-centre at the top of the title strip, so it occupies
                // the TitleOffset band below the meter area.
                am.addText((int)XCentre, (int)YSizeLessTitle, _dialViewModel.Title, "Arial", 9.75F, (int)Chart.TextColor, (int)Chart.TopCenter);
            }
            catch (Exception)
            {
            }

            return am;
        }

        private AngularMeter getInnerDial()
        {
            AngularMeter am = null;

            try
            {
                // The meter is created before the size and null checks, so a too-small dial or a
                // null inner maximum yields an empty transparent layer rather than null.
                am = new AngularMeter((int)XSize, (int)YSize, (int)Chart.Transparent);
                if (InnerMeterRadius != null)
                {
                    if (_dialViewModel.InnerMaxValueInDisplayUnits != null)
                    {
                        am.setMeter((int)XCentre, (int)YCentre, (int)InnerMeterRadius, MeterStartAngle, MeterEndAngle);
                        // The inner tick values are cast from nullable types. If one is null the
                        // cast throws, and the catch returns the partly configured meter.
                        am.setScale(0, (double)_dialViewModel.InnerMaxValueInDisplayUnits, (double)_dialViewModel.InnerMajorTickInDisplayUnits,
                                    (double)_dialViewModel.InnerMinorTickInDisplayUnits, (double)_dialViewModel.InnerMicroTickInDisplayUnits);
                        am.setMeterColors(InnerDialAxisColour, InnerDialLabelColur, InnerDialTickColour);
                        am.setLabelStyle("normal", 8);
                        am.setLineWidth(0, 2, 1);
                        am.setLabelPos(true, 4);
                    }
                }
            }
            catch (Exception)
            {
            }

            return am;
        }

        private AngularMeter getValueMeter()
        {
            AngularMeter am = null;

            try
            {
                // The value layer uses the outer scale so the needle angle matches the outer
                // ticks, and zero line widths keep it from drawing a second axis line or ticks.
                am = new AngularMeter((int)XSize, (int)YSize, (int)Chart.Transparent);
                am.setMeter((int)XCentre, (int)YCentre, (int)MeterRadius, MeterStartAngle, MeterEndAngle);
                am.setScale(0,
                            _dialViewModel.OuterMaxValueInDisplayUnits,
                            _dialViewModel.OuterMajorTickInDisplayUnits,
                            _dialViewModel.OuterMinorTickInDisplayUnits,
                            _dialViewModel.OuterMicroTickInDisplayUnits);
                am.setLineWidth(0, 0, 0);
                am.setLabelPos(true, 4);

                // A null reading is treated as 0 for both the readout and the needle.
                double currentValue = _dialViewModel.CurrentOuterValueInDisplayUnits.GetValueOrDefault();
                string formattedValue = am.formatValue(currentValue, _dialViewModel.ValueDecimalPlaces.ToString());
                am.addText((int)XCentre, (int)ValueDisplayOffset, formattedValue, "Arial Bold", 15, (int)Chart.TextColor, (int)Chart.Center);

                // Above the maximum, the needle is placed one display unit past the scale end
                // (8001 on an 8000 scale) and the limit event fires, while the readout still shows
                // the true value.
                if (currentValue > _dialViewModel.OuterMaxValueInDisplayUnits)
                {
                    am.addPointer(_dialViewModel.OuterMaxValueInDisplayUnits + 1, NeedleColour);
                    OnDialLimitExceeded();
                }
                else
                {
                    am.addPointer(currentValue, NeedleColour);
                }
            }
            catch (Exception)
            {
            }

            return am;
        }
    }

}
