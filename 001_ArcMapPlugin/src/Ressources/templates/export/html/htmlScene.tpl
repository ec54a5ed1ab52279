<h2>@@SceneReference@@</h2>
<table>
<tr><td rowspan="16"><img src="@@SceneImgPath@@" alt="Quicklook" width="200"></td><td>Satellite</td><td>@@SceneSatelliteName@@</td></tr>
<tr><td>@@SceneKOverJTitle@@</td><td>@@SceneKOverJ@@</td></tr>
<tr><td>Acquisition date</td><td>@@SceneAcquisitionDate@@</td></tr>
<tr><td>Acquisition time</td><td>@@SceneAcquisitionTime@@</td></tr>
<tr><td>Cloud cover</td><td>@@SceneCloudPercent@@ %</td></tr>
<tr><td>@@SceneCloudCoverRatingTitle@@</td><td>@@SceneCloudCoverRating@@</td></tr>
<tr><td>Centre</td><td>@@SceneCentrePoint@@</td></tr>
<tr><td>Centre latitude</td><td>@@SceneCentreLatitude@@</td></tr>
<tr><td>Centre longitude</td><td>@@SceneCentrelongitude@@</td></tr>
<tr><td>Incidence angle</td><td>@@SceneIncidenceAngle@@</td></tr>
<tr><td>Spectral bands</td><td>@@SceneSpectralBands@@</td></tr>
<tr><td>Mode</td><td>@@SceneMode@@</td></tr>
<tr><td>Satellite number</td><td>@@SceneSAT@@</td></tr>
<tr><td>Shift along track</td><td>@@SceneShiftAlongTrack@@</td></tr>
<tr><td>Quality</td><td>@@SceneQuality@@</td></tr>
<tr><td>Quicklook</td><td><a href="@@SceneQuickLookURL@@">@@SceneQuickLookURL@@</a></td></tr>
</table>
