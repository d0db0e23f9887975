namespace CalleVik.ViewModels
{
    /// <summary>
    /// Interface for managing all display scale settings, for all dials and graph
    /// </summary>
    /// <remarks>
    /// DisplayScaleViewModel also supports the user selecting new display scales
    /// via the ScaleUpCommand and ScaleDownCommand commands
    /// and the IsDerivedUnitMain property
    /// </remarks>
    public interface IDisplayScaleViewModel
    {
        // A ScaleChanged event occurred, somewhere up the hierarchy
        event DisplayScaleViewModelScaleChangedEventHandler ScaleChanged;



        /* DERIVED UNITS FLIP FLOP */

        // True if derived units (SpeedRpm) are the main dial
        bool IsDerivedUnitMain { get; }


        /* GRAPH */

        // The duration (in seconds) of the lowest scale of the current test
        double CurrentTestMinDurationSeconds { get; }
        
        /// <summary>
        /// Time axis range and tick spacing for the graph, in display units.
        /// </summary>
        double GraphTimeMinValueInDisplayUnits { get; }
        double GraphTimeMaxValueInDisplayUnits { get; }
        double GraphTimeMajorValueInDisplayUnits { get; }
        double GraphTimeMinorValueInDisplayUnits { get; }

        /// <summary>
        /// Power axis range and tick spacing for the graph, in display units.
        /// </summary>
        double GraphPowerMinValueInDisplayUnits { get; }
        double GraphPowerMaxValueInDisplayUnits { get; }
        double GraphPowerMajorValueInDisplayUnits { get; }
        double GraphPowerMinorValueInDisplayUnits { get; }

        /// <summary>
        /// Speed axis range and tick spacing for the graph, in display units.
        /// </summary>
        double GraphSpeedMinValueInDisplayUnits { get; }
        double GraphSpeedMaxValueInDisplayUnits { get; }
        double GraphSpeedMajorValueInDisplayUnits { get; }
        double GraphSpeedMinorValueInDisplayUnits { get; }

        /// <summary>
        /// Torque axis range and tick spacing for the graph, in display units.
        /// </summary>
        double GraphTorqueMinValueInDisplayUnits { get; }
        double GraphTorqueMaxValueInDisplayUnits { get; }
        double GraphTorqueMajorValueInDisplayUnits { get; }
        double GraphTorqueMinorValueInDisplayUnits { get; }


        /* POWER DIALS */

        // The minimum displayable value for power (as displayed, in display units) for the outer power dial
        double OuterDialPowerMinValueInDisplayUnits { get; }

        // The maximum displayable value for power (as displayed, in display units) for the outer power dial
        double OuterDialPowerMaxValueInDisplayUnits { get; }

        // The minimum warn displayable value for power (as displayed, in display units) for the outer power dial
        double? OuterDialPowerWarnValueInDisplayUnits { get; }

        // The minimum error displayable value for power (as displayed, in display units) for the outer power dial
        double? OuterDialPowerErrorValueInDisplayUnits { get; }

        // The minimum displayable value for power (as displayed, in display units) for the inner power dial
        double? InnerDialPowerMinValueInDisplayUnits { get; }

        // The maximum displayable value for power (as displayed, in display units) for the inner power dial
        double? InnerDialPowerMaxValueInDisplayUnits { get; }


        /* SPEED DIALS */

        // The minimum displayable value for speed (as displayed, in display units) for the outer speed dial
        double OuterDialSpeedMinValueInDisplayUnits { get; }

        // The maximum displayable value for speed (as displayed, in display units) for the outer speed dial
        double OuterDialSpeedMaxValueInDisplayUnits { get; }

        // The minimum warn displayable value for speed (as displayed, in display units) for the outer speed dial
        double? OuterDialSpeedWarnValueInDisplayUnits { get; }

        // The minimum error displayable value for speed (as displayed, in display units) for the outer speed dial
        double? OuterDialSpeedErrorValueInDisplayUnits { get; }

        // The minimum displayable value for speed (as displayed, in display units) for the inner speed dial
        double? InnerDialSpeedMinValueInDisplayUnits { get; }

        // The maximum displayable value for speed (as displayed, in display units) for the inner speed dial
        double? InnerDialSpeedMaxValueInDisplayUnits { get; }


        /* TORQUE DIALS */

        // The minimum displayable value for Torque (as displayed, in display units) for the outer Torque dial
        double OuterDialTorqueMinValueInDisplayUnits { get; }

        // The maximum displayable value for Torque (as displayed, in display units) for the outer Torque dial
        double OuterDialTorqueMaxValueInDisplayUnits { get; }

        // The minimum warn displayable value for Torque (as displayed, in display units) for the outer Torque dial
        double? OuterDialTorqueWarnValueInDisplayUnits { get; }

        // The minimum error displayable value for Torque (as displayed, in display units) for the outer Torque dial
        double? OuterDialTorqueErrorValueInDisplayUnits { get; }

        // The minimum displayable value for Torque (as displayed, in display units) for the inner Torque dial
        double? InnerDialTorqueMinValueInDisplayUnits { get; }

        // The maximum displayable value for Torque (as displayed, in display units) for the inner Torque dial
        double? InnerDialTorqueMaxValueInDisplayUnits { get; }
    }
}
