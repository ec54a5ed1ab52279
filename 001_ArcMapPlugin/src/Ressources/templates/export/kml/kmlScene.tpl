<!-- One scene of the KML export. Characters 2155 to 2316, counted with CRLF line ends, are cut unless the satellite is SPOT: they are the two SPOT-only lines. -->
  <Folder>
    <name>@@SceneReference@@</name>
    <GroundOverlay>
      <name>Quicklook @@SceneReference@@</name>
      <Icon><href>@@SceneQuickLookURL@@</href></Icon>
      <LatLonBox>
        <north>@@SceneQuickLookNorth@@</north>
        <south>@@SceneQuickLookSouth@@</south>
        <east>@@SceneQuickLookEast@@</east>
        <west>@@SceneQuickLookWest@@</west>
      </LatLonBox>
    </GroundOverlay>
    <Placemark>
      <name>@@SceneReference@@</name>
      <LookAt>
        <longitude>@@SceneCentrelongitude@@</longitude>
        <latitude>@@SceneCentreLatitude@@</latitude>
        <range>200000</range>
      </LookAt>
      <Style><LineStyle><color>ff00ffff</color><width>2</width></LineStyle><PolyStyle><fill>0</fill></PolyStyle></Style>
      <ExtendedData>
        <Data name="Satellite"><value>@@SceneSatelliteName@@</value></Data>
        <Data name="KOverJ"><displayName>@@SceneKOverJTitle@@</displayName><value>@@SceneKOverJ@@</value></Data>
        <Data name="AcquisitionDate"><value>@@SceneAcquisitionDate@@</value></Data>
        <Data name="AcquisitionTime"><value>@@SceneAcquisitionTime@@</value></Data>
        <Data name="CloudCover"><value>@@SceneCloudPercent@@</value></Data>
        <Data name="CloudCoverRating"><displayName>@@SceneCloudCoverRatingTitle@@</displayName><value>@@SceneCloudCoverRating@@</value></Data>
        <Data name="Centre"><value>@@SceneCentrePoint@@</value></Data>
        <Data name="CentreLatitude"><value>@@SceneCentreLatitude@@</value></Data>
        <Data name="CentreLongitude"><value>@@SceneCentrelongitude@@</value></Data>
        <Data name="IncidenceAngle"><value>@@SceneIncidenceAngle@@</value></Data>
        <Data name="SpectralBands"><value>@@SceneSpectralBands@@</value></Data>
        <Data name="Mode"><value>@@SceneMode@@</value></Data>
        <Data name="Quality"><value>@@SceneQuality@@</value></Data>
        <Data name="Quicklook"><value>@@SceneQuickLookURL@@</value></Data>
        <Data name="ShiftAlongTrack"><value>@@SceneShiftAlongTrack@@</value></Data>
        <Data name="SPOTSatelliteNumber"><value>@@SceneSAT@@</value></Data>
      </ExtendedData>
      <MultiGeometry>
        <Point><coordinates>@@SceneCentreCoordinates@@</coordinates></Point>
        <Polygon><outerBoundaryIs><LinearRing><coordinates>@@ScenePolygonCoordinates@@</coordinates></LinearRing></outerBoundaryIs></Polygon>
      </MultiGeometry>
    </Placemark>
  </Folder>
