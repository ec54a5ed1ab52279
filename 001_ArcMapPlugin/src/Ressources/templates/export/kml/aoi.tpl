  <Placemark>
    <name>AOI</name>
    <Style><LineStyle><color>ff0000ff</color><width>2</width></LineStyle><PolyStyle><fill>0</fill></PolyStyle></Style>
    <Polygon><outerBoundaryIs><LinearRing><coordinates>@@AOICoordinates@@</coordinates></LinearRing></outerBoundaryIs></Polygon>
  </Placemark>
