/*
 * Builds, inside the constructor, every scale range the dials and graphs may use, and links the
 * selector to unit changes. Power and torque scales are first staged as nine four-scale records
 * for each pair of test mode and unit system. They are then regrouped into one ScaleBundle per key
 * in _permissibleScales, holding four index-aligned lists. Speed scales go straight into
 * _permissibleSpeedScales, keyed by shaft mode alone, with one graph/dial pair per mode except
 * Pto540, which has two. A PropertyChanged handler on the clsUnit object calls
 * updateScalesSelection whenever the Unit property is reported changed.
 */
using System.Collections.Generic;
using CalleVik.DomainObjects;

namespace CalleVik.ViewModels.Dials_and_Graph {
    public partial class DisplayScalesSelector : IDisplayScalesSelector {

        /// <summary>
        /// Both arguments are taken as given, with no null checks. A null units makes the
        /// subscription below throw NullReferenceException after both fields have been assigned, so
        /// the caller never gets the object. All tables are filled before the constructor returns,
        /// so any member called on the finished object sees twelve power/torque keys and five speed
        /// keys. Every DisplayScale built here passes its first five arguments in the order named
        /// in the first entry: minValue, maxValue, minorValue, majorValue, microValue. The later
        /// positional calls rely on that same order.
        /// </summary>
        public DisplayScalesSelector(IDisplayScaleViewModelAll displayScaleViewModel, clsUnit units) {
            // The view model is only stored here. Nothing in this constructor reads or calls it,
            // so its state at construction time has no effect on the tables built below.
            _displayScaleViewModel = displayScaleViewModel;
            // The subscription below goes through the field, not the parameter, so this assignment
            // has to come first. Swapping the two statements would dereference a null field and
            // throw. The nested clsUnit.Units enumeration supplies the unit half of every
            // CombinedModeKey below: SI, Metric, Imperial and Mixed.
            _units = units;
            // The handler captures this object, so as long as _units is reachable this selector
            // stays reachable too. No removal of the handler appears in this class. Only a change
            // whose PropertyName is exactly "Unit" triggers reselection; any other property change
            // of _units is ignored.
            _units.PropertyChanged += (o, e) => {
                                          // The test is an ordinal, case-sensitive string
                                          // comparison. A notification with a null or empty
                                          // PropertyName, which by the INotifyPropertyChanged
                                          // convention means all properties changed, does not
                                          // match and so does not trigger reselection. A name that
                                          // differs only in case, such as "unit", is ignored too.
                                          // updateScalesSelection runs synchronously on the thread
                                          // that raises the event, inside the raiser's handler
                                          // invocation, and any exception it throws propagates
                                          // back to that raiser.
                                          if (e.PropertyName == "Unit") updateScalesSelection();
                                      };
            // This is the final lookup of allowed scales, keyed by test mode plus unit system. The
            // twelve keys built below each get exactly one ScaleBundle. Dictionary.Add throws
            // ArgumentException on a repeated key, so a new mode/unit block needs a key that
            // differs from all the others.
            _permissibleScales = new Dictionary<CombinedModeKey, ScaleBundle>();
            // This is a staging table. Each key maps to a list of records that keep the four
            // scales of one position together, so each block below reads as nine rows. It is local
            // and is dropped after the regrouping loop, so only _permissibleScales survives
            // construction. Lists keep insertion order, and that order is what turns the //0 to
            // //8 markers into real indices in the final bundles. If one block added its entries
            // out of order, the same index would stand for different power ranges in different
            // modes.
            var unsortedCombinedScales = new Dictionary<CombinedModeKey, List<PowerAndTorqueCombinedScale>>();
            var unsortedSpeedScales = new Dictionary<CombinedModeKey, List<SpeedCombinedScale>>();
          
            // This value is the upper end of the speed graph for Direct, Engine and TractorEngine.
            // Changing it moves all three together, but not their dials, which use a literal 3000.
            const int winLowSpeedLimit = 3000;
            #region Engine, SI, Imperial, Metric, Mixed
            #region Engine, SI
            // Entries are appended in order, and the //0 to //8 markers are the list positions.
            // Within every block the power graph tops rise 40, 80, 160, 240, 320, 400, 500, 600,
            // 800. So position i means roughly the same power range in every mode and unit system,
            // and the same index can be kept across a unit change.
            var engineSI = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_Engine, Unit = clsUnit.Units.SI};
            // The empty list has to be added before the indexer calls below. Reading
            // unsortedCombinedScales[key] for a missing key throws KeyNotFoundException.
            unsortedCombinedScales.Add(engineSI, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(minValue: 0, maxValue: 40, minorValue: 2.5, majorValue: 10, microValue: 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),                
                    TorqueGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //1
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),            
                    TorqueGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueDialScale = new DisplayScale(0, 500, 25, 100, 5)

                });

            //2
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),                    
                    TorqueGraphScale = new DisplayScale(0, 1600, 100, 400, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //3
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 10, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
           
                    TorqueGraphScale = new DisplayScale(0, 2400, 100, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 20)
                });

            //4
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),                    
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //5
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 2500, 100, 400, 25)
                });

            //6
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 5000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //7
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 6000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //8
            unsortedCombinedScales[engineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                   
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 8000, 500, 2000, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });

            #endregion

            #region Tractor-Engine, SI

            // The tractor-engine SI table has the same values as the engine SI table at every
            // position. A change to one is not carried over to the other.
            var tractorEngineSI = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorEngine, Unit = clsUnit.Units.SI};
            // In this and every other power/torque block, the graph scales and power dials pass a
            // microValue of 0 and only the torque dials pass a nonzero one, from 2.5 at position 0
            // up to 50 at position 8 here. Most power graphs split their top into 16 minor and 4
            // major steps, as in 40 / 2.5 = 16 and 40 / 10 = 4. In the SI blocks, positions 3, 6
            // and 7 depart from that: 240 / 10 = 24, 500 / 25 = 20 and 600 / 25 = 24 minor steps.
            // The power dial tops out above the graph at positions 2, 3, 4 and 6, for example 200
            // against 160.
            unsortedCombinedScales.Add(tractorEngineSI, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //1
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueDialScale = new DisplayScale(0, 500, 25, 100, 5)

                });

            //2
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 1600, 100, 400, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //3
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 10, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 2400, 100, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 20)
                });

            //4
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //5
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 4000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 2500, 100, 400, 25)
                });

            //6
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 5000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //7
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 6000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //8
            unsortedCombinedScales[tractorEngineSI].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                   
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 8000, 500, 2000, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });

            #endregion

            #region Tractor-PTO, SI

            // For PTO, the torque graph tops are twice the engine SI values at the same position,
            // 800 against 400 at position 0 and 16000 against 8000 at position 8. The power
            // columns match the engine tables.
            var tractorPtoSi = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorPto, Unit = clsUnit.Units.SI};
            // Most PTO SI torque graphs keep 16 minor and 4 major steps: 800 / 50 and 800 / 200 at
            // position 0, and 6400 / 400 and 6400 / 1600 at position 4. Position 3 uses 4800 with
            // 200 and 1200, which is 24 minor and 4 major. Positions 6 and 7 keep ticks of 500 and
            // 2000 over 10000 and 12000, giving 20 and 24 minor steps. Most torque dials stop at
            // five eighths of their graph top, 500 of 800 at position 0 and 10000 of 16000 at
            // position 8. Their micro step reaches 100 at positions 7 and 8.
            unsortedCombinedScales.Add(tractorPtoSi, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueDialScale = new DisplayScale(0, 500, 25, 100, 5)
                });

            //1
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 1600, 100, 400, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //2
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //3
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 10, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 4800, 200, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //4
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 6400, 400, 1600, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //5
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 8000, 500, 2000, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });

            //6
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                  
                    TorqueGraphScale = new DisplayScale(0, 10000, 500, 2000, 0),
                    TorqueDialScale = new DisplayScale(0, 6000, 250, 1000, 50)
                });

            //7
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                   
                    TorqueGraphScale = new DisplayScale(0, 12000, 500, 2000, 0),
                    TorqueDialScale = new DisplayScale(0, 8000, 500, 2000, 100)
                });

            //8
            unsortedCombinedScales[tractorPtoSi].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                  
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 16000, 1000, 4000, 0),
                    TorqueDialScale = new DisplayScale(0, 10000, 500, 2000, 100)
                });

            #endregion

            #region Engine, Metric
            // The Metric torque tops grow more slowly than SI from position 2 onward, 1200 against
            // 1600 at position 2. The power columns are identical to SI.
            var engineMetric = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_Engine, Unit = clsUnit.Units.Metric};
            // Metric torque graphs keep the 16-minor, 4-major split from position 0 to 5: 1200 /
            // 75 = 16 and 1200 / 300 = 4 at position 2, and 3200 / 200 = 16 at position 5.
            // Positions 6 and 7 hold the ticks at 200 and 800 while the top rises to 4000 and
            // 4800, giving 20 and 24 minor steps. Position 8 returns to 6400 / 400 = 16. Position
            // 3's power graph uses a minor step of 15 (240 / 15 = 16), where the SI blocks use 10.
            // At position 6 the power dial stops at 400, below that position's 500 graph top.
            unsortedCombinedScales.Add(engineMetric, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //1
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueDialScale = new DisplayScale(0, 500, 25, 100, 5)
                });
            //2
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 1200, 75, 300, 0),
                    TorqueDialScale = new DisplayScale(0, 800, 50, 100, 10)
                });

            //3
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 20)
                });

            //4
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 20)
                });

            //5
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 50, 200, 20)
                });

            //6
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4000, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //7
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[engineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 6400, 400, 1600, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            #endregion
            #region Tractor-Engine, Metric

            // Positions 0 to 3 and 8 match engine Metric. Positions 4 to 7 use torque graph steps
            // of 200 and 225 instead.
            var tractorEngineMetric = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorEngine, Unit = clsUnit.Units.Metric};
            // At positions 5 to 7 the torque graph top rises by 900 at each step, with fixed ticks
            // of 225 and 900. That gives 3600 / 225 = 16, 4500 / 225 = 20 and 5400 / 225 = 24
            // minor steps. Position 4 uses the graph that engine Metric has at position 5: 0 to
            // 3200 by 200 and 800. The torque dials at positions 4 and 5 use ticks of 75 and 300
            // over tops of 1500 and 1800, which is 20 and 24 minor steps. Their micro step of 20
            // matches engine Metric at those positions.
            unsortedCombinedScales.Add(tractorEngineMetric, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //1
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueDialScale = new DisplayScale(0, 500, 25, 100, 5)
                });

            //2
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 1200, 75, 300, 0),
                    TorqueDialScale = new DisplayScale(0, 800, 50, 100, 10)
                });

            //3
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 20)
                });

            //4
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 75, 300, 20)
                });

            //5
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3600, 225, 900, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 75, 300, 20)
                });

            //6
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4500, 225, 900, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //7
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 5400, 225, 900, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[tractorEngineMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 6400, 400, 1600, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            #endregion

            #region Tractor-PTO, Metric

            // At position 0 the torque graph ticks are 37.5 wide: 600 / 37.5 = 16 subdivisions and
            // 600 / 150 = 4 major steps. The non-integer value relies on DisplayScale taking a
            // double here.
            var tractorPtoMetric = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorPto, Unit = clsUnit.Units.Metric};
            // Apart from position 0, the tick counts of this block's torque graphs stay whole.
            // Positions 1 to 5 and 8 give 16 minor and 4 major steps, such as 1200 / 75 at
            // position 1, 6000 / 375 at position 5 and 12000 / 750 at position 8. Positions 6 and
            // 7 keep ticks of 400 and 1600 over 8000 and 9600, which is 20 and 24 minor steps.
            // Unlike the engine and tractor-engine Metric blocks, position 6's power dial goes to
            // 500 and matches its graph top. The position 0 torque dial has 400 / 50 = 8 major
            // steps, with a major step only twice its minor step.
            unsortedCombinedScales.Add(tractorPtoMetric, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 600, 37.5, 150, 0),
                    TorqueDialScale = new DisplayScale(0, 400, 25, 50, 5)
                });

            //1
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 1200, 75, 300, 0),
                    TorqueDialScale = new DisplayScale(0, 800, 50, 100, 10)
                });

            //2
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 250, 20)
                });

            //3
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 4000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //4
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //5
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 6000, 375, 1500, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //6
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 500, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 8000, 400, 1600, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });

            //7
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 9600, 400, 1600, 0),
                    TorqueDialScale = new DisplayScale(0, 6000, 250, 1000, 50)
                });

            //8
            unsortedCombinedScales[tractorPtoMetric].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 12000, 750, 3000, 0),
                    TorqueDialScale = new DisplayScale(0, 8000, 500, 2000, 100)
                });

            #endregion

            #region Engine, Imperial
            // The Imperial torque tops are lower than SI at the same position, 240 against 400 at
            // position 0. The power columns stay the same as in every other block.
            var engineImperial = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_Engine, Unit = clsUnit.Units.Imperial};
            // Imperial torque graphs keep 16 minor and 4 major steps at positions 0 to 5 and 8.
            // Examples are 960 / 60 = 16 and 960 / 240 = 4 at position 2, and 4800 / 300 = 16 at
            // position 8. Positions 6 and 7 hold the ticks at 150 and 600 while the top grows by
            // 600, giving 20 and 24 minor steps. A torque dial micro step of 12.5 appears only at
            // positions 4 and 5, and only in the Imperial and Mixed engine and tractor-engine
            // blocks. Like 2.5 and 37.5, it relies on DisplayScale taking doubles.
            unsortedCombinedScales.Add(engineImperial, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    TorqueDialScale = new DisplayScale(0, 200, 10, 20, 2.5)
                });

            //1
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //2
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 960, 60, 240, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 20, 50, 5)
                });

            //3
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 1600, 100, 400, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //4
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 12.5)
                });

            //5
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 12.5)
                });

            //6
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3000, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 50, 200, 20)
                });

            //7
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3600, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[engineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });
            #endregion

            #region Tractor-Engine, Imperial

            // This block differs from engine Imperial only at position 3, where the power graph
            // step is 10 and the torque graph runs to 1920 with steps of 80 and 480.
            var tractorEngineImperial = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorEngine, Unit = clsUnit.Units.Imperial};
            // At position 3 the torque graph divides as 1920 / 80 = 24 minor and 1920 / 480 = 4
            // major steps, and the power graph as 240 / 10 = 24 and 240 / 60 = 4. Engine Imperial
            // gets 16 and 4 for both at that position. The torque dial at position 3, 0 to 1000 by
            // 50 and 200 with micro 10, is the same as engine Imperial, so only the graphs differ.
            // This block and tractor-engine Mixed hold the same rows as separate literals, so a
            // change to the position 3 graphs must be made in both to keep the two unit systems
            // alike.
            unsortedCombinedScales.Add(tractorEngineImperial, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    TorqueDialScale = new DisplayScale(0, 200, 10, 20, 2.5)
                });

            //1
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //2
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 960, 60, 240, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 20, 50, 5)
                });

            //3
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 10, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 1920, 80, 480, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //4
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 12.5)
                });

            //5
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 12.5)
                });

            //6
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3000, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 50, 200, 20)
                });

            //7
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3600, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[tractorEngineImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });
            #endregion

            #region Tractor-PTO, Imperial

            // The PTO Imperial torque graph reaches 10000 at position 8, with 625 and 2500 steps:
            // 10000 / 625 = 16 and 10000 / 2500 = 4.
            var tractorPtoImperial = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorPto, Unit = clsUnit.Units.Imperial};
            // From position 0 to 5 the torque graph keeps 16 minor and 4 major steps. That runs
            // from 480 / 30 at position 0 and 1200 / 75 at position 1 up to 4800 / 300 at position
            // 5. Positions 6 and 7 keep ticks of 300 and 1200 while the top reaches 6000 and 7200,
            // giving 20 and 24 minor steps. The torque dial top of 3500 at position 6 appears only
            // here and in the PTO Mixed block; with a major step of 500 it has 7 major steps. As
            // in PTO Metric, position 6's power dial runs to 500 and matches its graph.
            unsortedCombinedScales.Add(tractorPtoImperial, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 20, 40, 5)

                });

            //1
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 1200, 75, 300, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 50, 100, 10)

                });

            //2
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 20)
                });

            //3
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //4
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 4000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 250, 25)
                });

            //5
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //6
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 500, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 6000, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3500, 200, 500, 50)
                });

            //7
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 7200, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //8
            unsortedCombinedScales[tractorPtoImperial].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 10000, 625, 2500, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });

            #endregion

            #region Engine, Mixed

            // The engine Mixed table has the same values as engine Imperial at every position.
            var engineMixed = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_Engine, Unit = clsUnit.Units.Mixed};
            // Because the two blocks are separate literal copies, the same index yields equal
            // scales under the Imperial key and under this key. Editing one without the other
            // breaks that match. Position 0 here, for example, gives a torque graph of 0 to 240
            // with ticks of 15 and 60, and a torque dial of 0 to 200 with 10, 20 and 2.5. Engine
            // SI has tops of 400 and 300 at that position.
            unsortedCombinedScales.Add(engineMixed, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    TorqueDialScale = new DisplayScale(0, 200, 10, 20, 2.5)
                });

            //1
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //2
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 960, 60, 240, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 20, 50, 5)
                });

            //3
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 1600, 100, 400, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //4
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 12.5)
                });

            //5
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 12.5)
                });

            //6
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3000, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 50, 200, 20)
                });

            //7
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3600, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[engineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            #endregion

            #region Tractor-Engine, Mixed

            // The tractor-engine Mixed table has the same values as tractor-engine Imperial at
            // every position, including the position 3 difference.
            var tractorEngineMixed = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorEngine, Unit = clsUnit.Units.Mixed};
            // The last row here is 0 to 4800 by 300 and 1200 on the torque graph, and 0 to 3000 by
            // 100, 400 and 25 on the dial. It equals position 8 of engine Imperial and engine
            // Mixed as well, so at that position all four Imperial and Mixed engine-type blocks
            // agree. Within these two unit systems the tractor-engine rows differ from the engine
            // rows at position 3 alone. Any new position has to be added to all four blocks to
            // keep that pattern.
            unsortedCombinedScales.Add(tractorEngineMixed, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    TorqueDialScale = new DisplayScale(0, 200, 10, 20, 2.5)
                });

            //1
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 10, 40, 2.5)
                });

            //2
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 960, 60, 240, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 20, 50, 5)
                });

            //3
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 10, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 1920, 80, 480, 0),
                    TorqueDialScale = new DisplayScale(0, 1000, 50, 200, 10)
                });

            //4
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 2000, 125, 500, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 12.5)
                });

            //5
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1500, 50, 200, 12.5)
                });

            //6
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3000, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1800, 50, 200, 20)
                });

            //7
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 3600, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 400, 25)
                });

            //8
            unsortedCombinedScales[tractorEngineMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });
            #endregion

            #region Tractor-PTO, Mixed

            // The tractor-PTO Mixed table has the same values as tractor-PTO Imperial at every
            // position.
            var tractorPtoMixed = new CombinedModeKey {ScalesModes = DisplayScalesMode.DisplayScalesMode_TractorPto, Unit = clsUnit.Units.Mixed};
            // PTO Mixed torque graphs share PTO Imperial's tops, from 480 at position 0 to 10000
            // at position 8. At the same positions PTO Metric reaches 600 and 12000, and PTO SI
            // reaches 800 and 16000. This is the last key staged, which makes twelve lists in all:
            // three modes times four unit systems. Each list holds nine records before the loop
            // below regroups them.
            unsortedCombinedScales.Add(tractorPtoMixed, new List<PowerAndTorqueCombinedScale>());
            //0
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    PowerDialScale = new DisplayScale(0, 40, 2.5, 10, 0),
                    TorqueGraphScale = new DisplayScale(0, 480, 30, 120, 0),
                    TorqueDialScale = new DisplayScale(0, 300, 20, 40, 5)
                });

            //1
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 80, 5, 20, 0),
                    PowerDialScale = new DisplayScale(0, 80, 5, 20, 0),
                    TorqueGraphScale = new DisplayScale(0, 1200, 75, 300, 0),
                    TorqueDialScale = new DisplayScale(0, 600, 50, 100, 10)
                });

            //2
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 160, 10, 40, 0),
                    PowerDialScale = new DisplayScale(0, 200, 10, 40, 0),
                    TorqueGraphScale = new DisplayScale(0, 2400, 150, 600, 0),
                    TorqueDialScale = new DisplayScale(0, 1200, 50, 200, 20)
                });

            //3
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 240, 15, 60, 0),
                    PowerDialScale = new DisplayScale(0, 300, 10, 60, 0),
                    TorqueGraphScale = new DisplayScale(0, 3200, 200, 800, 0),
                    TorqueDialScale = new DisplayScale(0, 2000, 100, 250, 25)
                });

            //4
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 320, 20, 80, 0),
                    PowerDialScale = new DisplayScale(0, 400, 20, 80, 0),
                    TorqueGraphScale = new DisplayScale(0, 4000, 250, 1000, 0),
                    TorqueDialScale = new DisplayScale(0, 2400, 100, 250, 25)
                });

            //5
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 400, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 400, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 4800, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3000, 100, 400, 25)
                });

            //6
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 500, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 500, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 6000, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 3500, 200, 500, 50)
                });

            //7
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 600, 25, 100, 0),
                    PowerDialScale = new DisplayScale(0, 600, 25, 100, 0),
                    TorqueGraphScale = new DisplayScale(0, 7200, 300, 1200, 0),
                    TorqueDialScale = new DisplayScale(0, 4000, 200, 500, 50)
                });

            //8
            unsortedCombinedScales[tractorPtoMixed].Add(new PowerAndTorqueCombinedScale
                {
                    PowerGraphScale = new DisplayScale(0, 800, 50, 200, 0),
                    PowerDialScale = new DisplayScale(0, 800, 50, 200, 0),
                    TorqueGraphScale = new DisplayScale(0, 10000, 625, 2500, 0),
                    TorqueDialScale = new DisplayScale(0, 5000, 250, 1000, 50)
                });
            #endregion


            // This loop turns each list of four-scale records into four parallel lists inside one
            // ScaleBundle. Position i of PowerGraphScale, PowerDialScale, TorqueGraphScale and
            // TorqueDialScale all come from the same record. Code that picks one index for all
            // four depends on that alignment. Each key is handled on its own, so the enumeration
            // order of the source dictionary does not affect the result.
            foreach(var scale in unsortedCombinedScales) {
                // Here _permissibleScales starts empty and the source keys are already unique, so
                // this test is always true. The block below always runs once per key.
                if (!_permissibleScales.ContainsKey(scale.Key))
                {
                    // The Add calls below require ScaleBundle to create its four lists in its
                    // constructor. A bundle with a null list would throw NullReferenceException on
                    // the first Add.
                    _permissibleScales.Add(scale.Key, new ScaleBundle());
                }
                // List enumeration follows insertion order, so the records come out as //0 through
                // //8 and land at those same indices. A key with an empty list would still get a
                // bundle, with four empty lists. Each _permissibleScales[scale.Key] lookup below
                // relies on CombinedModeKey equality finding the key added just above. Across
                // twelve keys and nine records each, this loop handles 108 records and makes 432
                // indexer lookups.
                foreach (var combinedScale in scale.Value) 
                {
                    // These four calls must stay together and in this loop. Adding to only some of
                    // the lists would shift later positions out of step with each other.
                    _permissibleScales[scale.Key].PowerGraphScale.Add(combinedScale.PowerGraphScale);
                    // For engine SI at position 0, this puts the 0 to 40 dial with ticks of 2.5
                    // and 10 at PowerDialScale[0], the same range as PowerGraphScale[0]. At
                    // position 2 the two differ, with a 200 dial against a 160 graph.
                    _permissibleScales[scale.Key].PowerDialScale.Add(combinedScale.PowerDialScale);
                    // For the Metric engine key, the record marked //2 places the 0 to 1200 torque
                    // graph at TorqueGraphScale[2]. In the same slot SI places 0 to 1600 and
                    // Imperial places 0 to 960.
                    _permissibleScales[scale.Key].TorqueGraphScale.Add(combinedScale.TorqueGraphScale);
                    // Once the last record of a key is handled, all four lists hold nine entries,
                    // indices 0 to 8. An index that is valid for one list is valid for all four,
                    // as long as nothing appends to only some of them.
                    _permissibleScales[scale.Key].TorqueDialScale.Add(combinedScale.TorqueDialScale);
                }
            }
           

            #endregion

            #region Speed Scales

            // Speed scales are keyed by shaft type alone, not by unit system. A unit change
            // therefore leaves the speed choices unchanged.
            _permissibleSpeedScales = new Dictionary<DisplaySpeedScalesMode, SpeedScaleBundle>();
            // low_limit holds the same 3000 as winLowSpeedLimit. The Engine graph uses it, while
            // Direct and TractorEngine use the constant directly.
            int low_limit = winLowSpeedLimit;
            #region Direct

            // Like ScaleBundle, SpeedScaleBundle must create its two lists in its constructor,
            // because the next two lines call Add on them directly. Each speed mode is added
            // exactly once; a second Add for the same mode would throw ArgumentException. Direct
            // has one pair, so index 0 is its only valid choice.
            _permissibleSpeedScales.Add(DisplaySpeedScalesMode.Direct, new SpeedScaleBundle());
            // The graph runs from 500 to 3000. Over that span of 2500, the 125 step fits 20 times
            // and the 500 step fits 5 times.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Direct].SpeedGraphScale.Add(new DisplayScale(minValue: 500, maxValue: winLowSpeedLimit, minorValue: 125, majorValue: 500, microValue: 0));
            // errorValue (2100) is below warnValue (2250), so the two bands share the 2100 to 2250
            // stretch on this dial.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Direct].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 3000, minorValue: 250, majorValue: 500, microValue: 50, warnValue: 2250, errorValue: 2100));

            #endregion

            #region PTO

            // Pto1000 has a single graph/dial pair, so index 0 is the only valid choice for this
            // mode.
            _permissibleSpeedScales.Add(DisplaySpeedScalesMode.Pto1000, new SpeedScaleBundle());
            // The span is 300 to 1300 = 1000. That gives 20 steps of 50 and 5 steps of 200.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto1000].SpeedGraphScale.Add(new DisplayScale(minValue: 300, maxValue: 1300, minorValue: 50, majorValue: 200, microValue: 0));
            // The green and red bands overlap between 1150 and 1300. This dial is repeated
            // unchanged as Pto540 index 1.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto1000].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 1600, minorValue: 100, majorValue: 400, microValue: 25, warnValue: 1300, errorValue: 1150));
            #endregion

            #region Engine

            _permissibleSpeedScales.Add(DisplaySpeedScalesMode.Engine, new SpeedScaleBundle());
            // The graph top is low_limit, which equals winLowSpeedLimit, so this graph runs from
            // 500 to 3000 with the same ticks as Direct. Over the 2500 span that gives 2500 / 125
            // = 20 minor and 2500 / 500 = 5 major steps. low_limit is read only here and is never
            // reassigned, so its value when this argument is evaluated is final.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Engine].SpeedGraphScale.Add(new DisplayScale(minValue: 500, maxValue: low_limit, minorValue: 125, majorValue: 500, microValue: 0));
            // The Engine dial matches Direct in range and ticks. Its bands sit higher, green to
            // 2800 and red from 2500, which gives a 300 overlap.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Engine].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 3000, minorValue: 250, majorValue: 500, microValue: 50, warnValue: 2800, errorValue: 2500));
            #endregion

            #region PTO540

            // Pto540 is the only speed mode with two pairs. SpeedGraphScale and SpeedDialScale are
            // appended in alternation so that index 0 and index 1 line up across both lists.
            _permissibleSpeedScales.Add(DisplaySpeedScalesMode.Pto540, new SpeedScaleBundle());
            // Index 0 spans 200 to 700 = 500, giving 20 steps of 25 and 5 steps of 100.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto540].SpeedGraphScale.Add(new DisplayScale(minValue: 200, maxValue: 700, minorValue: 25, majorValue: 100, microValue: 0));
            // This is the only dial here that passes no warnValue or errorValue, so it takes whatever
            // defaults DisplayScale gives those parameters.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto540].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 800, minorValue: 100, majorValue: 200, microValue: 25));
            // Index 1 is identical to the Pto1000 pair, so this mode can fall back to the wider
            // range.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto540].SpeedGraphScale.Add(new DisplayScale(minValue: 300, maxValue: 1300, minorValue: 50, majorValue: 200, microValue: 0));
            // This second Pto540 dial equals the Pto1000 dial: 0 to 1600 with ticks of 100, 400
            // and 25, warnValue 1300 and errorValue 1150. After this call both Pto540 lists hold
            // two entries, so indices 0 and 1 are valid here, while the other four speed modes
            // have only index 0. The narrower index 0 pair tops out at 700 on the graph and 800 on
            // the dial, roughly half the 1300 and 1600 of index 1.
            _permissibleSpeedScales[DisplaySpeedScalesMode.Pto540].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 1600, minorValue: 100, majorValue: 400, microValue: 25, warnValue: 1300, errorValue: 1150));
            #endregion

            #region TractorEngine

            // The TractorEngine pair has the same values as the Engine pair. The only difference
            // is that its graph top comes from the constant rather than low_limit.
            _permissibleSpeedScales.Add(DisplaySpeedScalesMode.TractorEngine, new SpeedScaleBundle());
            // This is the last speed mode added, which leaves five keys: Direct, Pto1000, Engine,
            // Pto540 and TractorEngine. Looking up any other DisplaySpeedScalesMode value with the
            // indexer would throw KeyNotFoundException. The graph spans 2500, like Direct and
            // Engine, which gives 20 minor and 5 major steps.
            _permissibleSpeedScales[DisplaySpeedScalesMode.TractorEngine].SpeedGraphScale.Add(new DisplayScale(minValue: 500, maxValue: winLowSpeedLimit, minorValue: 125, majorValue: 500, microValue: 0));
            // This dial repeats the Engine dial exactly: 3000 / 250 = 12 minor and 3000 / 500 = 6
            // major steps, warnValue 2800 and errorValue 2500. Compared with the Direct dial's
            // 2250 and 2100, the warnValue sits 550 higher and the errorValue 400 higher, while
            // range and ticks stay the same.
            _permissibleSpeedScales[DisplaySpeedScalesMode.TractorEngine].SpeedDialScale.Add(new DisplayScale(minValue: 0, maxValue: 3000, minorValue: 250, majorValue: 500, microValue: 50, warnValue: 2800, errorValue: 2500));
            #endregion

            #endregion
        }
    }
}
